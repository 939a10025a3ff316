// Stand-in for DevComponents DotNetBar (not served): the Office-style form, button, label, grid, combo, text box,
// group panel and message box that 024 and 039 use, each a plain WinForms control with the members they set (the grid
// also serves 006's table editors and 023's recorder servers).
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public enum eButtonColor { Flat, Magenta, MagentaWithBackground, Office2007WithBackground, OrangeWithBackground, BlueWithBackground }
    public enum eButtonTextAlignment { Left, Center, Right }
    public enum eImagePosition { Left, Right }
    public enum eDotNetBarStyle { Office2007 }
    public enum eColorSchemePart { PanelBackground, PanelBackground2, PanelBorder, PanelText }
    public enum eStyleBorderType { Solid }
    public enum eCornerType { Rounded }
    public enum eStyleTextAlignment { Near, Center }

    /// <summary>The look of a panel or a text box's border; the suite's forms only set it.</summary>
    public class ElementStyle
    {
        public eColorSchemePart BackColor2SchemePart { get; set; }
        public eColorSchemePart BackColorSchemePart { get; set; }
        public eColorSchemePart BorderColorSchemePart { get; set; }
        public eColorSchemePart TextColorSchemePart { get; set; }
        public int BackColorGradientAngle { get; set; }
        public int BorderBottomWidth { get; set; }
        public int BorderLeftWidth { get; set; }
        public int BorderRightWidth { get; set; }
        public int BorderTopWidth { get; set; }
        public int CornerDiameter { get; set; }
        public eStyleBorderType BorderBottom { get; set; }
        public eStyleBorderType BorderLeft { get; set; }
        public eStyleBorderType BorderRight { get; set; }
        public eStyleBorderType BorderTop { get; set; }
        public eCornerType CornerType { get; set; }
        public eStyleTextAlignment TextAlignment { get; set; }
        public eStyleTextAlignment TextLineAlignment { get; set; }
        public string Class { get; set; }
    }

    public class Office2007Form : Form
    {
        public Font CaptionFont { get; set; }
        public bool EnableGlass { get; set; }
    }

    public class ButtonX : Button
    {
        ToolTip m_ToolTip;
        string m_strTooltip;

        public eButtonColor ColorTable { get; set; }
        public Size ImageFixedSize { get; set; }

        public eButtonTextAlignment TextAlignment
        {
            get { return TextAlign == ContentAlignment.MiddleLeft ? eButtonTextAlignment.Left : TextAlign == ContentAlignment.MiddleRight ? eButtonTextAlignment.Right : eButtonTextAlignment.Center; }
            set { TextAlign = value == eButtonTextAlignment.Left ? ContentAlignment.MiddleLeft : value == eButtonTextAlignment.Right ? ContentAlignment.MiddleRight : ContentAlignment.MiddleCenter; }
        }

        public eImagePosition ImagePosition
        {
            get { return TextImageRelation == TextImageRelation.TextBeforeImage ? eImagePosition.Right : eImagePosition.Left; }
            set { TextImageRelation = value == eImagePosition.Right ? TextImageRelation.TextBeforeImage : TextImageRelation.ImageBeforeText; }
        }

        public string Tooltip
        {
            get { return m_strTooltip; }
            set
            {
                m_strTooltip = value;
                if (m_ToolTip == null) m_ToolTip = new ToolTip();
                m_ToolTip.SetToolTip(this, value);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && m_ToolTip != null) m_ToolTip.Dispose();
            base.Dispose(disposing);
        }
    }

    public class LabelX : Label
    {
    }

    public static class MessageBoxEx
    {
        public static DialogResult Show(string text)
        {
            return MessageBox.Show(text);
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(text, caption, buttons, icon);
        }
    }
}

namespace DevComponents.DotNetBar.Controls
{
    public class DataGridViewX : DataGridView
    {
        // Mono's grid adds a row to its list as soon as the current cell enters the new-row line (a click, Return, its own
        // move there when an edit on the line ends), and ends the row, moving on to the next line, when any cell edit in it
        // ends; the moves that follow commit rows blank, cancel them halfway or put the cell past the grid's rows. As in
        // .NET's grid, the row is added here when the user starts typing on the line (or clicks a tick box or a drop-down
        // there), and stays the row being added until the cell leaves it; the list, which can't stand on the line, is not
        // followed to its last row then.
        bool m_bKey, m_bToNewRow, m_bClick;
        int m_iAddColumn = -1;

        protected override void OnUserAddedRow(DataGridViewRowEventArgs e)
        {
            if (m_iAddColumn >= 0 || DataSource == null) base.OnUserAddedRow(e);
        }

        bool OnNewRowLine(int iRow)
        {
            return DataSource != null && iRow >= 0 && iRow == NewRowIndex && Rows[iRow].DataBoundItem == null;
        }

        protected override bool ProcessKeyEventArgs(ref Message m)
        {
            m_bKey = true;
            try { return base.ProcessKeyEventArgs(ref m); }
            finally { m_bKey = false; }
        }

        public override bool BeginEdit(bool selectAll)
        {
            if (CurrentCell != null && OnNewRowLine(CurrentCell.RowIndex) && !IsCurrentCellInEditMode)
            {
                // A click or F2 there begins no edit: a key typed there does, adding the row, as does a click on a drop-down
                // or a tick box there.
                if (!m_bKey && !(CurrentCell is DataGridViewComboBoxCell)) return false;
                // The line goes as the row is added: the cell leaves it first (Mono would move it off and cancel the add),
                // and comes back in its column.
                m_iAddColumn = CurrentCell.ColumnIndex;
                m_bToNewRow = false; // begun by the click that puts the cell on the line
                CurrentCell = null;
                try { OnUserAddedRow(new DataGridViewRowEventArgs(Rows[NewRowIndex])); }
                finally { m_iAddColumn = -1; }
            }
            return base.BeginEdit(selectAll);
        }

        // The tick box clicked on the new-row line goes as the row is added: the row is added first, and the click ticks the
        // box in it.
        protected override void OnCellContentClick(DataGridViewCellEventArgs e)
        {
            if (OnNewRowLine(e.RowIndex) && CurrentCell is DataGridViewCheckBoxCell && !CurrentCell.ReadOnly && CurrentCell.RowIndex == e.RowIndex)
            {
                m_bKey = true;
                try { BeginEdit(false); }
                finally { m_bKey = false; }
                e = new DataGridViewCellEventArgs(e.ColumnIndex, CurrentCell.RowIndex);
            }
            base.OnCellContentClick(e);
        }

        protected override void OnRowLeave(DataGridViewCellEventArgs e)
        {
            // The row is committed unheard: Mono's grid takes the list's notice of it for one more row.
            BindingSource bs = DataSource as BindingSource;
            System.Data.DataRowView row = bs != null && e.RowIndex >= 0 && e.RowIndex < Rows.Count ? Rows[e.RowIndex].DataBoundItem as System.Data.DataRowView : null;
            if (row != null && row.IsNew)
            {
                bs.RaiseListChangedEvents = false;
                bs.EndEdit();
                bs.RaiseListChangedEvents = true;
            }
            base.OnRowLeave(e);
        }

        protected override bool SetCurrentCellAddressCore(int columnIndex, int rowIndex, bool setAnchorCellAddress, bool validateCurrentCell, bool throughMouseClick)
        {
            // The list moves to its last row as the cell enters the line, and the grid would follow it there.
            bool bToNewRow = OnNewRowLine(rowIndex);
            if (m_bToNewRow && !bToNewRow) return true;
            m_bToNewRow = bToNewRow;
            // Moved there as a click ends the row's edit, the grid would scroll to show the column whole (Mono's fill leaves
            // the last column a pixel past the grid's width): the click would then land a column off. Moved back as the row is
            // added, it would scroll to the column it takes the list's move for, the first.
            try { return base.SetCurrentCellAddressCore(m_iAddColumn >= 0 && rowIndex >= 0 ? m_iAddColumn : columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick) && !m_bClick && m_iAddColumn < 0; }
            finally { m_bToNewRow = false; }
        }

        // A relation list (a store's shelves) is swapped when its parent moves (another store picked), and Mono's list
        // keeps its old position there, past the new list's end when that is shorter or empty: the row pending on the
        // new-row line can't be cancelled then (IndexOutOfRange), nor the cell put at that position. As the parent moves,
        // before the swap, the cell leaves the line (the pending row is cancelled) and the grid lets go of the list, so
        // the list takes a position in its new rows; the grid takes it again once it is swapped.
        BindingSource m_Parent;
        int m_iParentPosition;

        protected override void OnDataSourceChanged(System.EventArgs e)
        {
            if (m_Parent != null) m_Parent.CurrentChanged -= OnParentCurrentChanged;
            m_Parent = DataSource is BindingSource ? ((BindingSource)DataSource).DataSource as BindingSource : null;
            if (m_Parent != null) { m_Parent.CurrentChanged += OnParentCurrentChanged; m_iParentPosition = m_Parent.Position; }
            base.OnDataSourceChanged(e);
        }

        void OnParentCurrentChanged(object sender, System.EventArgs e)
        {
            if (CurrentCell != null && CurrentCell.RowIndex == NewRowIndex)
                CurrentCell = null;
            if (m_Parent.Position == m_iParentPosition) return;
            m_iParentPosition = m_Parent.Position;
            BindingSource parent = m_Parent, bs = (BindingSource)DataSource;
            System.EventHandler rebind = null;
            rebind = (s, a) => { parent.PositionChanged -= rebind; DataSource = bs; };
            parent.PositionChanged += rebind;
            DataSource = null;
        }

        // Mono's grid takes no keyboard focus from a button when clicked, so what the user then types goes to the button.
        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            // A click ends the edit first, then places the cell where the user aimed as the grid stood.
            m_bClick = true;
            try { EndEdit(); }
            finally { m_bClick = false; }
            base.OnMouseDown(e);
        }

        // Mono's grid leaves the editing control where the edit began as the grid scrolls: it goes with its cell.
        protected override void OnScroll(ScrollEventArgs e)
        {
            if (EditingControl != null)
                EditingControl.Location = GetCellDisplayRectangle(CurrentCell.ColumnIndex, CurrentCell.RowIndex, false).Location;
            base.OnScroll(e);
        }
    }

    /// <summary>The forms set DrawMode to OwnerDrawFixed with no DrawItem handler: the item's text is drawn here.</summary>
    public class ComboBoxEx : ComboBox
    {
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0)
                TextRenderer.DrawText(e.Graphics, GetItemText(Items[e.Index]), e.Font, e.Bounds, e.ForeColor,
                    TextFormatFlags.VerticalCenter | (RightToLeft == RightToLeft.Yes ? TextFormatFlags.Right | TextFormatFlags.RightToLeft : TextFormatFlags.Left));
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }

    /// <summary>A text box whose background takes FocusHighlightColor while it has the focus.</summary>
    public class TextBoxX : TextBox
    {
        Color m_BackColor;

        public ElementStyle Border { get; } = new ElementStyle();
        public Color FocusHighlightColor { get; set; }

        protected override void OnEnter(System.EventArgs e)
        {
            m_BackColor = BackColor;
            if (!FocusHighlightColor.IsEmpty) BackColor = FocusHighlightColor;
            base.OnEnter(e);
        }

        protected override void OnLeave(System.EventArgs e)
        {
            if (!FocusHighlightColor.IsEmpty) BackColor = m_BackColor;
            base.OnLeave(e);
        }
    }

    /// <summary>A captioned panel: a GroupBox, whose Text is the caption.</summary>
    public class GroupPanel : GroupBox
    {
        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public ElementStyle Style { get; } = new ElementStyle();
    }
}

// 039 imports these two namespaces and uses none of their types; a namespace is seen from another assembly only
// through a type in it.
namespace DevComponents.DotNetBar.SuperGrid
{
    internal static class SuperGridNamespace { }
}

namespace DevComponents.DotNetBar.Rendering
{
    internal static class RenderingNamespace { }
}
