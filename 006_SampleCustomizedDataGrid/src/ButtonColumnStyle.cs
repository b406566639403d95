/*
 * Paints a column of bitmap buttons in a Windows Forms DataGrid and turns mouse presses on it into
 * a click event. The constructor takes the column's index and a normal and a pressed bitmap. The
 * three public mouse handlers hit-test e.X and e.Y against the grid, so the caller must attach
 * them to the grid's own mouse events. HandleMouseDown draws the pressed bitmap straight onto the
 * grid and records the row in _pressedRow. The full Paint overload reads that field, so a repaint
 * keeps the pressed look, and HandleMouseUp clears it, redraws the normal bitmap and raises
 * CellButtonClicked.
 */
using System.Drawing;
using System.Windows.Forms;

namespace SampleCustomizedDataGrid
{
    public class ButtonColumnStyle : DataGridColumnStyle
    {
        /// <summary>
        /// Backing delegate for CellButtonClicked; HandleMouseUp invokes it only when at least one
        /// handler is attached.
        /// </summary>
        private ButtonColumnEventHandler cellButtonClicked;
        private Bitmap _button;
        private Bitmap _buttonPressed;
        /// <summary>
        /// Grid column index that hit tests and the selection check compare against; it must equal
        /// this style's real position in the grid or clicks are never recognised.
        /// </summary>
        private int _columnNum;
        /// <summary>
        /// Row currently drawn with the pressed bitmap, or -1 for none.
        /// </summary>
        private int _pressedRow;
        private string m_MappingName;
        private Size m_controlSize;

        public event ButtonColumnEventHandler CellButtonClicked
        {
            add
            {
                this.cellButtonClicked += value;
            }
            remove
            {
                this.cellButtonClicked -= value;
            }
        }

        public ButtonColumnStyle(int colNum, Bitmap bmNormal, Bitmap bmPressed)
        {
            _columnNum = colNum;
            _pressedRow = -1;
            _button = bmNormal;
            _buttonPressed = bmPressed;
            // GetPreferredSize ignores both arguments and returns 30 by 16, so passing nulls is
            // fine and the column starts 30 pixels wide.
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
        /// Abort, Commit and Edit do nothing beyond Commit reporting success, so the column never
        /// opens an editor and never changes the bound value.
        /// </summary>
        protected override void Abort(int RowNum)
        {
        }

        protected override bool Commit(CurrencyManager DataSource, int RowNum)
        {
            return true;
        }

        protected override void Edit(CurrencyManager Source, int Rownum, Rectangle Bounds, bool ReadOnly, string InstantText, bool CellIsVisible)
        {
        }

        /// <summary>
        /// Minimum and preferred heights are fixed at 16 pixels whatever the graphics or value.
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
            Size s = new Size(30, 16);
            return s;
        }

        /// <summary>
        /// The two shorter Paint overloads only clear the cell to white and draw no button.
        /// </summary>
        protected override void Paint(Graphics g,
                                      Rectangle Bounds,
                                      CurrencyManager Source,
                                      int RowNum)
        {
            Brush myBrush = new SolidBrush(Color.White);
            g.FillRectangle(myBrush, Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height);
        }

        protected override void Paint(Graphics g,
                                        Rectangle Bounds,
                                        CurrencyManager Source,
                                        int RowNum,
                                        bool AlignToRight)
        {
            Brush myBrush = new SolidBrush(Color.White);
            g.FillRectangle(myBrush, Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height);
        }

        protected override void Paint(System.Drawing.Graphics g,
        System.Drawing.Rectangle bounds,
        System.Windows.Forms.CurrencyManager source,
        int rowNum,
       System.Drawing.Brush backBrush,
        System.Drawing.Brush foreBrush,
       bool alignToRight)
        {
            DataGrid grid = this.DataGridTableStyle.DataGrid;
            bool selected = ((grid.IsSelected(rowNum) ||
          ((grid.CurrentRowIndex == rowNum) &&
          (grid.CurrentCell.ColumnNumber == this._columnNum))));
            // If the grid repaints between a press and its release, the row recorded by
            // HandleMouseDown keeps its pressed image.
            Bitmap bm = (_pressedRow == rowNum) ? _buttonPressed : _button;
            DrawButton(g, bm, bounds, rowNum);

        }

        /// <summary>
        /// Clears the cell to white, then draws the bitmap horizontally centred at x = Left +
        /// (Width/2 - bm.Width/2) and aligned to the top. In each dimension where the bitmap is
        /// bigger than the cell, it is scaled down to the cell's size.
        /// </summary>
        private void DrawButton(Graphics g, Bitmap bm,
                Rectangle bounds, int row)
        {
          

            Brush myBrush = new SolidBrush(Color.White);
            g.FillRectangle(myBrush, bounds.X, bounds.Y, bounds.Width, bounds.Height);
            // Example: a 30x16 cell and a 40x20 bitmap take this branch, with x = Left + (15 - 20)
            // = Left - 5, drawn 30x16.
            if (bounds.Width < bm.Width && bounds.Height < bm.Height)
            {
                g.DrawImage(bm,
                                bounds.Left + (bounds.Width / 2 - bm.Width / 2),
                                bounds.Top,
                                bounds.Width, bounds.Height);
            }
            else if (bounds.Width >= bm.Width && bounds.Height < bm.Height)
            {
                g.DrawImage(bm,
                                bounds.Left + (bounds.Width / 2 - bm.Width / 2),
                                bounds.Top, bounds.Width, bm.Height);
            }
            else if (bounds.Width < bm.Width && bounds.Height >= bm.Height)
            {
                g.DrawImage(bm,
                                bounds.Left + (bounds.Width / 2 - bm.Width / 2),
                                bounds.Top, bm.Width, bounds.Height);
            }
            else
            {
                // Example: a 30x16 cell and a 20x12 bitmap land here, with x = Left + (15 - 10) =
                // Left + 5, drawn unscaled.
                g.DrawImage(bm,
                                bounds.Left + (bounds.Width / 2 - bm.Width / 2),
                                bounds.Top);
            }

        }

        /// <summary>
        /// Handles a release. It redraws the normal bitmap on the cell under the pointer through a
        /// temporary Graphics for the grid window, then raises CellButtonClicked. Any exception,
        /// for example when the style is not yet in a grid, is swallowed.
        /// </summary>
        public void HandleMouseUp(object sender,
                                MouseEventArgs e)
        {
            try
            {
                DataGrid grid = this.DataGridTableStyle.DataGrid;
                DataGrid.HitTestInfo hti = grid.HitTest(new Point(e.X, e.Y));
                bool onButtonCell = hti.Column == _columnNum && hti.Row > -1;
                // Cleared on every release, even one off this column, so no row stays pressed once
                // the mouse is up.
                _pressedRow = -1;
                Rectangle bounds = new Rectangle(0, 0, 0, 0);
                if (onButtonCell)
                {
                    bounds = grid.GetCellBounds(hti.Row, hti.Column);
                    Graphics g = System.Drawing.Graphics.FromHwnd(grid.Handle);
                    DrawButton(g, _button, bounds, hti.Row);
                    g.Dispose();
                    // Raised for any release over a data row of this column, whether or not the
                    // press started on that same cell.
                    if (cellButtonClicked != null)
                        cellButtonClicked(new ButtonColumnEventArgs(hti.Row, hti.Column));
                }                
            }
            catch
            {
               
            }
          
        }

        /// <summary>
        /// Handles a press on a data row of this column: it draws the pressed bitmap at once, then
        /// records the row so later Paint calls keep it. Header hits have row -1 and are ignored.
        /// </summary>
        public void HandleMouseDown(object sender,
                                    MouseEventArgs e)
        {
            try
            {
                DataGrid grid = this.DataGridTableStyle.DataGrid;
                DataGrid.HitTestInfo hti = grid.HitTest(new Point(e.X, e.Y));
                bool onButtonCell = hti.Column == _columnNum && hti.Row > -1;
                Rectangle bounds = new Rectangle(0, 0, 0, 0);
                if (onButtonCell)
                {
                    bounds = grid.GetCellBounds(hti.Row, hti.Column);
                    Graphics g = System.Drawing.Graphics.FromHwnd(grid.Handle);
                    DrawButton(g, _buttonPressed, bounds, hti.Row);
                    g.Dispose();
                    // Set after drawing, so if getting the bounds or the Graphics throws, no row
                    // is left marked as pressed.
                    _pressedRow = hti.Row;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Shows a hand cursor on the grid's parent while over a data row of this column and the
        /// default cursor elsewhere. An exception, such as a grid with no parent, leaves the cursor
        /// unchanged.
        /// </summary>
        public void HandleMouseMove(object sender,
                                    MouseEventArgs e)
        {
            try
            {
                DataGrid grid = this.DataGridTableStyle.DataGrid;
                     DataGrid.HitTestInfo hti = grid.HitTest(new Point(e.X, e.Y));
                bool onButtonCell = hti.Column == _columnNum && hti.Row > -1;
                if (onButtonCell)
                {//begin if
                    grid.Parent.Cursor = Cursors.Hand;
                }//end if
                else
                {//begin else
                    grid.Parent.Cursor = Cursors.Default;
                }//end else
            }
            catch
            {
            }
        }
    }

    /// <summary>
    /// Handlers receive only the cell coordinates, without a sender.
    /// </summary>
    public delegate void ButtonColumnEventHandler(ButtonColumnEventArgs e);
}
