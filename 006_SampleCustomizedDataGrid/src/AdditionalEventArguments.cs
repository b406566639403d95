/*
 * Defines two event-argument classes that carry the grid row and column of a clicked cell.
 * ButtonColumnStyle raises the first from its mouse-up handler, and RadioButtonColumnStyle raises
 * the second from its mouse-down handler. Each constructor stores the pair, and the properties
 * read or overwrite it with no range check, so any row or column value passes through unchanged.
 */
using System;
using System.Windows.Forms;

namespace SampleCustomizedDataGrid
{
    public class ButtonColumnEventArgs : EventArgs
    {
        int _row;
        int _column;
        public ButtonColumnEventArgs(int row, int column)
        {
            _row = row;
            _column = column;
        }

        public int Row
        {
            get
            {
                return _row;
            }
            set
            {
                _row = value;
            }
        }

        public int Column
        {
            get
            {
                return _column;
            }
            set
            {
                _column = value;
            }
        }
    }

    public class RadioButtonColumnEventArgs : EventArgs
    {
        int _row;
        int _column;
        public RadioButtonColumnEventArgs(int row, int column)
        {
            _row = row;
            _column = column;
        }

        public int Row
        {
            get
            {
                return _row;
            }
            set
            {
                _row = value;
            }
        }

        public int Column
        {
            get
            {
                return _column;
            }
            set
            {
                _column = value;
            }
        }
    }
}
