/*
 * Thin subclasses of the standard WinForms controls, each assigning md.defaultFont in its
 * constructor. Some add small helpers: the combo box fills itself from one data string, the list
 * box can auto-scroll new entries, and the list view builds columns and rows from strings.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Drawing;

namespace ELREVEL.FCTRL
{
    public class FTextBox : TextBox
    {
        public FTextBox()
        {
            Font = md.defaultFont;
        }
        public void setCentered()
        {
            TextAlign = HorizontalAlignment.Center;
        }
        public void setMultiline()
        {
            Multiline = true;
        }
    }

    public class FButton : Button
    {
        public FButton()
        {
            Font = md.defaultFont;
        }
    }

    public class FGroupBox : GroupBox
    {
        public FGroupBox()
        {
            Font = md.defaultFont;
        }
    }

    public class FRadioButton : RadioButton
    {
        public FRadioButton()
        {
            Font = md.defaultFont;
        }
    }

    public class FCheckBox : CheckBox
    {
        public FCheckBox()
        {
            Font = md.defaultFont;
        }
    }
    
    public class FComboBox : ComboBox
    {
        public FComboBox()
        {
            Font = md.defaultFont;
            // DropDownList makes the combo box selection-only, so users cannot type free text.
            DropDownStyle = ComboBoxStyle.DropDownList;
        }
        /// <summary>
        /// Does nothing for empty data. Otherwise, every parsed entry is appended to any existing
        /// items and the first item is selected, so call clear first to replace the list.
        /// </summary>
        public void init(string data, int maxLimit = 9)
        {
            if (data.Length > 0)
            {
                List<string> list1 = ss.newListFromWE(data, -1);
                foreach (string line in list1)
                {
                    this.Items.Add(line);
                }
                MaxDropDownItems = maxLimit;
                this.SelectedIndex = 0;
            }
        }
        public void set(int index, string newName)
        {
            // An out-of-range index is ignored rather than throwing.
            if (index >= 0 && index < this.Items.Count)
                this.Items[index] = newName;
        }
        public void clear() { this.Items.Clear(); }
    }

    public class FLabel: Label
    {
        public FLabel()
        {
            Font = md.defaultFont;
        }
    }

    public class FListBox : ListBox
    {
        public FListBox()
        {
            Font = md.defaultFont;
        }
        public void Add(string st, bool toEnd = true)
        {
            this.Items.Add(st);
            if (toEnd)
            {
                // Selecting the last item scrolls it into view. Resetting to -1 then clears the
                // highlight and leaves the scroll position in place.
                this.SelectedIndex = this.Items.Count - 1;
                this.SelectedIndex = -1;
            }
        }
    }

    public class FListView : ListView
    {
        /// <summary>
        /// Counts the columns added through addHead, and addLine splits each line into this many
        /// fields.
        /// </summary>
        public int lieNum = 0;
        public FListView()
        {
            Font = md.defaultFont;
            FullRowSelect = true;
            GridLines = true;
            View = View.Details;
        }
        public void addHead(string headName, int wid)
        {
            ColumnHeader head = new ColumnHeader();
            head.Text = headName;
            head.Width = wid;
            head.TextAlign = HorizontalAlignment.Left;
            Columns.Add(head);
            ++lieNum;
        }
        public void addLine(string lineST)
        {
            if (lieNum > 0)
            {
                ListViewItem lv1 = new ListViewItem();
                // Field 0 becomes the item text and the remaining fields become sub-items. Nothing
                // is added until at least one head exists.
                List<string> ls1 = ss.newListFromWE(lineST, lieNum);
                lv1.Text = ls1[0].ToString();
                for (int i = 1; i < ls1.Count; ++i)
                {
                    lv1.SubItems.Add(ls1[i]);
                }
                this.Items.Add(lv1);
            }
        }
    }
}
