/*
 * Paints a read-only text column for the Windows Forms DataGrid. The full Paint overload turns
 * each cell's value into text, reformats it as a date, date-time, currency or rounded number
 * according to flag properties, and draws it in a 6-point font. When the text is too wide, it is
 * clipped and followed by "..." unless ShowSymmetric is set. The two shorter Paint overloads
 * instead read the value as a bool and tint the cell. Private mouse handlers share
 * m_depressedBounds, which records a pressed cell, and lnkRunTime, a LinkLabel laid over the
 * hovered cell whose press moves the current row.
 */
using System;
using System.Drawing.Design;
using System.Drawing.Text;
using System.Windows.Forms;
using System.Drawing;
namespace SampleCustomizedDataGrid
{
    public class FlatLabelColumnStyle : DataGridColumnStyle
    {
        /// <summary>
        /// Bounds of the cell recorded by DataGrid_MouseDown; Rectangle.Empty means no cell is
        /// pressed.
        /// </summary>
        private Rectangle m_depressedBounds;
        private Size m_controlSize;
        private bool _IsDateFormat;
        private bool _IsDateTimeFormat;
        private bool _IsCurrencyFormat;
        /// <summary>
        /// Only the first of IsDateFormat, IsDateTimeFormat, IsCurrencyFormat and IsRoundFormat
        /// that is true is applied, in that order.
        /// </summary>
        private bool _IsRoundFormat;
        private StringAlignment _StringAlignment;
        private bool _VerticallyAlign;
        /// <summary>
        /// Switches to a fixed-width font and turns off the ellipsis clipping.
        /// </summary>
        private bool _ShowSymmetric;

        public Color linecolor;
        /// <summary>
        /// When true, Paint draws a one-pixel brown line along the bottom of each cell.
        /// </summary>
        public bool showline;


        public bool IsDateFormat
        {
            get
            {
                return _IsDateFormat;
            }
            set
            {
                _IsDateFormat = value;
            }
        }
        public bool IsDateTimeFormat
        {
            get
            {
                return _IsDateTimeFormat;
            }
            set
            {
                _IsDateTimeFormat = value;
            }
        }
        public StringAlignment AlignData
        {
            get
            {
                return _StringAlignment;
            }
            set
            {
                _StringAlignment = value;
            }
        }
        public bool VerticallyAlign
        {
            get
            {
                return _VerticallyAlign;
            }
            set
            {
                _VerticallyAlign = value;
            }
        }

        public bool ShowSymmetric
        {
            get
            {
                return _ShowSymmetric;
            }
            set
            {
                _ShowSymmetric = value;
            }
        }
        public bool IsCurrencyFormat
        {
            get
            {
                return _IsCurrencyFormat;
            }
            set
            {
                _IsCurrencyFormat = value;
            }
        }

        public bool IsRoundFormat
        {
            get
            {
                return _IsRoundFormat;
            }
            set
            {
                _IsRoundFormat = value;
            }
        }
        public FlatLabelColumnStyle()
        {
            // Width comes from GetPreferredSize, which ignores its arguments, so the column starts
            // 75 pixels wide; text is left aligned and top aligned by default.
            ControlSize = new Size(80, 24);
            Width = GetPreferredSize(null, null).Width;
            AlignData = StringAlignment.Near;
            VerticallyAlign = false;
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
        /// <summary>
        /// Cells are fixed at 16 pixels high for both the minimum and the preferred height.
        /// </summary>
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

        protected override void
            Paint(Graphics g, Rectangle Bounds, CurrencyManager Source, int RowNum)
        {
            Brush myBrush = new SolidBrush(Color.White);
            // The cast requires the column value to be a boxed bool; true fills the cell Coral and
            // false fills it white, then "True" or "False" is written in the top-left corner.
            bool rowStatus = (bool)this.GetColumnValueAtRow(Source, RowNum);
            if (rowStatus)
                myBrush = Brushes.Coral;
            else
                myBrush = Brushes.White;
            g.FillRectangle(myBrush, Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height);
            System.Drawing.Font myFont = new Font(FontFamily.GenericSansSerif, 6);
            g.DrawString(rowStatus.ToString(), myFont, Brushes.Black, Bounds.X, Bounds.Y);
        }
        protected override void Paint(Graphics g, Rectangle Bounds,
                CurrencyManager Source, int RowNum,
                bool AlignToRight)
        {
            Brush myBrush = new SolidBrush(Color.White);
            bool rowStatus = (bool)this.GetColumnValueAtRow(Source, RowNum);
            if (rowStatus)
                myBrush = Brushes.Coral;
            else
                myBrush = Brushes.White;
            g.FillRectangle(myBrush, Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height);
            System.Drawing.Font myFont = new Font(FontFamily.GenericSansSerif, 6);
            g.DrawString(rowStatus.ToString(), myFont, Brushes.Black, Bounds.X, Bounds.Y);
        }

        protected override void
       Paint(System.Drawing.Graphics g,
       System.Drawing.Rectangle Bounds,
       System.Windows.Forms.CurrencyManager Source,
       int RowNum,
       System.Drawing.Brush BackBrush,
  System.Drawing.Brush ForeBrush,
       bool AlignToRight)
        {
            // Null and DBNull show NullText. Any other value uses its ToString with newlines
            // turned into spaces, so multi-line text stays on one row.
            object o = GetColumnValueAtRow(Source, RowNum);
            string str;
             
            if (!(o != null && o != DBNull.Value))
                str = NullText;
            else
            {
                str = o.ToString();
                str = str.Replace("\n", " ");
            }
            g.FillRectangle(Brushes.White, Bounds);
            Font myFont;
            if (ShowSymmetric)
                myFont = new Font("Lucida Console", 6);
            else
                myFont = new Font("Arial", 6);
            // NullText is emptied only after the null check above, so a null cell shows NullText's
            // earlier value on the first paint and nothing on later ones.
            NullText = "";
            string displayText = "";
            try
            {//begin try
                // Formatting is skipped for empty text. An unparseable value, such as a non-date
                // string with IsDateFormat set, throws and is handled by the catch below.
                if (IsDateFormat && str != "")
                {
                    // The culture's date separator replaces "/", so the month/day/year order is
                    // fixed but the separator can vary.
                    displayText = Convert.ToDateTime(str).ToString("MM/dd/yyyy");
                    g.DrawString(displayText, myFont, Brushes.Black, Bounds);
                }
                else if (IsDateTimeFormat && str != "")
                {
                    displayText = Convert.ToDateTime(str).ToString("MM/dd/yyyy hh:mm tt");
                    g.DrawString(displayText, myFont, Brushes.Black, Bounds);
                }
                else if (IsCurrencyFormat && str != "")
                {
                    // A value whose text is exactly "0" leaves displayText empty, so a zero amount
                    // shows as a blank cell; "0.00" is still formatted.
                    if (str == "0")
                        str = NullText;
                    else
                    {
                        // Formats as currency in the current culture and appends five spaces. When
                        // the text fits, the MeasureTrailingSpaces draw below counts those spaces,
                        // so right-aligned amounts sit clear of the cell edge.
                        displayText = String.Format("{0:C}", Convert.ToDouble(str)) + "     ";
                        g.DrawString(displayText, myFont, Brushes.Black, Bounds);
                    }

                }
                else if (IsRoundFormat && str != "")
                {
                    // Math.Round on a decimal rounds halves to even, so 2.5 shows as 2 and 3.5 as
                    // 4.
                    displayText = Convert.ToString(Math.Round(Convert.ToDecimal(str), 0));
                    g.DrawString(displayText, myFont, Brushes.Black, Bounds);
                }
                else
                {
                    displayText = str;
                }
                // The cell is cleared here, so the later draws alone decide what appears, using
                // displayText from whichever branch ran.
                g.FillRectangle(Brushes.White, Bounds);
                StringFormat sf = new StringFormat();
                sf.FormatFlags = StringFormatFlags.NoWrap;
                sf.Alignment = this.AlignData;

                if (VerticallyAlign) sf.LineAlignment = StringAlignment.Center;

                SizeF textSize = g.MeasureString(displayText, myFont);

                // Clipping: the "..." width is taken off the text bounds and the text is drawn
                // without wrapping, then "..." is placed 7 pixels before the cut. For example, if
                // the cell is 75 wide and "..." measures 12, the text gets 63 pixels and "..."
                // starts at Left + 56.
                if (textSize.Width > Bounds.Width && !ShowSymmetric)
                {
                    textSize = g.MeasureString("...", myFont);
                    Rectangle newbounds = Bounds;
                    newbounds.Width -= Convert.ToInt16(textSize.Width);
                    g.DrawString(displayText, myFont, Brushes.Black, newbounds, sf);
                    Rectangle r = new Rectangle();
                    r.X = newbounds.Left + newbounds.Width - 7;
                    r.Y = newbounds.Y;
                    r.Height = newbounds.Height;
                    r.Width = Convert.ToInt16(textSize.Width);
                    g.DrawString("...", myFont, Brushes.Black, r, sf);
                }
                else
                {
                    StringFormat sf1 = new StringFormat(StringFormatFlags.MeasureTrailingSpaces);
                    sf1.Alignment = AlignData;
                    if (VerticallyAlign) sf1.LineAlignment = StringAlignment.Center;
                    g.DrawString(displayText, myFont, Brushes.Black, Bounds, sf1);
                }
                // Drawn on the last pixel row of the cell, from its left edge to its right edge.
                if (showline)
                {
                    Pen pen1 = new Pen(Color.Brown, 1);
                    Point pt1 = new Point(Bounds.X, Bounds.Y + Bounds.Height - 1);
                    Point pt2 = new Point(Bounds.X + Bounds.Width, Bounds.Y + Bounds.Height - 1);
                    g.DrawLine(pen1, pt1, pt2);
                }

            }//end try
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine(ex.ToString());
                g.FillRectangle(Brushes.White, Bounds);
                g.DrawString(str, myFont, Brushes.Black, Bounds);
            }

        }

        protected override void SetDataGrid(System.Windows.Forms.DataGrid value)
        {
            base.SetDataGrid(value);
            // Mono calls this from SetDataGridInColumn, also with no grid before the table style is in one.
            if (value == null) return;
            // Each call with a grid adds one more Scroll subscription.
            value.Scroll += new EventHandler(DataGrid_Scroll);
        }

        protected override void SetDataGridInColumn(System.Windows.Forms.DataGrid value)
        {
            base.SetDataGridInColumn(value);
        }


        private void DataGrid_Scroll(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// On release, if a pressed cell is recorded, the cell under the pointer is invalidated so
        /// it repaints, and the record is cleared. A failed hit test or bounds lookup is swallowed.
        /// </summary>
        private void DataGrid_MouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                System.Windows.Forms.DataGrid.HitTestInfo hti = this.DataGridTableStyle.DataGrid.HitTest(e.X, e.Y);
                Rectangle bounds = this.DataGridTableStyle.DataGrid.GetCellBounds(hti.Row, hti.Column);
                if (!m_depressedBounds.Equals(Rectangle.Empty))
                {
                    this.DataGridTableStyle.DataGrid.Invalidate(bounds);
                    m_depressedBounds = Rectangle.Empty;
                }
            }
            catch
            { }
        }

        /// <summary>
        /// Acts only for a left-button press on a cell. It records that cell's bounds in
        /// m_depressedBounds and invalidates the cell so it repaints.
        /// </summary>
        private void DataGrid_MouseDown(object sender, MouseEventArgs e)
        {
            System.Windows.Forms.DataGrid.HitTestInfo hti = this.DataGridTableStyle.DataGrid.HitTest(e.X, e.Y);

            // See if the point was in a cell and the left button was pressed
            if ((e.Button == MouseButtons.Left) &&
                (hti.Type == System.Windows.Forms.DataGrid.HitTestType.Cell))
            {
                Rectangle xy = new Rectangle(e.X, e.Y, 1, 1);

                // Get the cell bounds
                Rectangle bounds = this.DataGridTableStyle.DataGrid.GetCellBounds(hti.Row, hti.Column);

                // Size and position the control based on the cell bounds
                Rectangle controlBounds = GetControlBounds(bounds);

                m_depressedBounds = bounds;

                // Invalidate the entire cell so that it is repainted and appears depressed
                this.DataGridTableStyle.DataGrid.Invalidate(bounds);
            }
        }

        /// <summary>
        /// Offsets the control 4 pixels right and 8 down from the cell's top-left corner, sized by
        /// ControlSize. For example, a cell at (10, 20) with the default 80x24 gives (14, 28, 80,
        /// 24).
        /// </summary>
        private Rectangle GetControlBounds(Rectangle cellBounds)
        {
            Rectangle r = new Rectangle(cellBounds.X + 4, cellBounds.Y + 8, this.ControlSize.Width, this.ControlSize.Height);
            return r;
        }
        private LinkLabel lnkRunTime;
        /// <summary>
        /// Lays a fresh LinkLabel over the hovered cell, after first removing the one from the
        /// previous move. The label shows the cell's value, and its Tag holds "row;column" (for
        /// example "3;1") for link_MouseDown.
        /// </summary>
        private void DataGrid_MouseMove(object sender, MouseEventArgs e)
        {


            try
            {
                DataGridTableStyle.DataGrid.Controls.Remove(lnkRunTime);
            }
            catch
            { }
            System.Windows.Forms.DataGrid.HitTestInfo hti = this.DataGridTableStyle.DataGrid.HitTest(e.X, e.Y);

            if (hti.Type == System.Windows.Forms.DataGrid.HitTestType.Cell)
            {
                Rectangle r = this.DataGridTableStyle.DataGrid.GetCellBounds(hti.Row, hti.Column);
                lnkRunTime = new LinkLabel();
                if (!DataGridTableStyle.DataGrid.Controls.Contains(lnkRunTime))
                {
                    lnkRunTime.Left = r.X;
                    lnkRunTime.Top = r.Y;
                    lnkRunTime.Width = r.Width;
                    lnkRunTime.Height = r.Height;
                    lnkRunTime.Text = DataGridTableStyle.DataGrid[hti.Row, hti.Column].ToString();
                    lnkRunTime.MouseDown += new MouseEventHandler(link_MouseDown);
                    lnkRunTime.Tag = hti.Row + ";" + hti.Column;
                    lnkRunTime.Name = "lnkRunTime";
                    DataGridTableStyle.DataGrid.Controls.Add(lnkRunTime);
                }
            }
        }

        /// <summary>
        /// Handles a press on the overlay label. It first runs the cell press logic, then splits
        /// the Tag at ';' (for example, "3;1" gives row 3 and column 1). It removes the label and
        /// makes the parsed row the grid's current row.
        /// </summary>
        private void link_MouseDown(object sender, MouseEventArgs e)
        {
            string tag;
            string[] tagParts;
            long rowNum = 0;
            long colNum = 0;
            DataGrid_MouseDown(sender, e);
            tag = ((System.Windows.Forms.LinkLabel)sender).Tag.ToString();
            char[] charSeparators = new char[] { ';' };
            tagParts = tag.Split(charSeparators);
            rowNum = Convert.ToInt64(tagParts[0]);
            colNum = Convert.ToInt64(tagParts[1]);
            System.Windows.Forms.DataGrid.HitTestInfo hti = DataGridTableStyle.DataGrid.HitTest(e.X, e.Y);
            DataGridTableStyle.DataGrid.Controls.Remove(lnkRunTime);
            this.DataGridTableStyle.DataGrid.CurrentRowIndex = Convert.ToInt32(rowNum);
        }
    }
   
}
