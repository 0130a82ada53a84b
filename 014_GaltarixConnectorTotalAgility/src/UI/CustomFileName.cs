/*
 * Edits a file-name format held as a list of ExportValue items (constant text or field references)
 * and shown as one string in a text box. Each user edit is compared with the string rendered from
 * the list. A single typed character becomes constant text through AddExportValue, and a single
 * deleted character goes to RemoveExportValue. Any other edit is undone by rendering the list
 * again. Field values picked from the shared menu are inserted at the caret, but only while this
 * control has focus. After every list change the text is written back through SetProgrammaticText
 * and FileNameFormatChanged is raised.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.Connector.TotalAgility.Runtime;
using System.Linq;
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.UI
{
    public partial class CustomFileName : UserControl
    {
        #region Constants

        private const string ExportValueKCValueStart = "{";

        private const string ExportValueFieldEnd = "}";

        #endregion

        #region Fields

        /// <summary>
        /// Set only by Init; while it is null the menu button and the Enter/Leave handlers do
        /// nothing.
        /// </summary>
        private ExportValuesMenu _valuesMenu;
        private IList<ExportValue> _exportValues;
        /// <summary>
        /// True only inside SetProgrammaticText, so OnTextChanged ignores the control's own writes
        /// and does not treat them as user edits.
        /// </summary>
        private bool _programmaticTextChanged;
        /// <summary>
        /// Records whether the four menu click handlers are currently attached, so Enter and Leave
        /// each add or remove them only once.
        /// </summary>
        private bool _eneteredControl;

        #endregion

        #region Constructors

        public CustomFileName()
        {
            InitializeComponent();
        }

        #endregion

        #region Events

        public event EventHandler FileNameFormatChanged;

        #endregion

        #region Properties

        public IList<ExportValue> ExportValues
        {
            // Reading has side effects: the list is trimmed, the text box is rewritten, the caret
            // is moved to the end and the text box takes focus.
            get
            {
                TrimExportValues();

                var text = ExportValuesToString();
                var cursorPosition = text.Length;
                SetProgrammaticText(text, cursorPosition);
                return _exportValues;
            }
            set
            {
                // The list is kept by reference and edited in place by every later change; it must
                // not be null, because TrimExportValues reads Count right away.
                _exportValues = value;
                TrimExportValues();

                var text = ExportValuesToString();
                var cursorPosition = text.Length;
                SetProgrammaticText(text, cursorPosition);
                if(FileNameFormatChanged != null)
                {
                    FileNameFormatChanged(this, new EventArgs());
                }
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Must be called before the menu button or menu clicks can add anything.
        /// </summary>
        public void Init(ExportValuesMenu exportValuesMenu)
        {
            _valuesMenu = exportValuesMenu;
        }

        /// <summary>
        /// Sizes the menu button to the scroll-bar width and 2 px less than the text box height,
        /// then places it 1 px inside the box's top-right corner so it overlays the text box.
        /// </summary>
        protected override void OnCreateControl()
        {
            btnShowExportValuesMenu.Size = new Size(SystemInformation.VerticalScrollBarWidth,
                                                    textBoxFileNameFormat.Height - 2);
            btnShowExportValuesMenu.Location = new Point(textBoxFileNameFormat.Width - btnShowExportValuesMenu.Width - 1,
                                                         textBoxFileNameFormat.Top + 1);
            base.OnCreateControl();
        }

        /// <summary>
        /// Strips leading whitespace from the first item and trailing whitespace from the last
        /// item, and drops an end item that becomes empty. For example [" ab", F, "c  "] becomes
        /// ["ab", F, "c"]. With the single item "  ", the first check removes it and the second is
        /// skipped because the list is empty. The replacements use the one-argument ExportValue
        /// constructor.
        /// </summary>
        private void TrimExportValues()
        {
            if(_exportValues.Count > 0)
            {
                var firstValue = _exportValues[0];
                var text = firstValue.GetDisplayText().TrimStart();
                if(string.IsNullOrEmpty(text))
                {
                    _exportValues.Remove(firstValue);
                }
                else
                {
                    _exportValues[0] = new ExportValue(text);
                }
            }

            if(_exportValues.Count > 0)
            {
                var lastValue = _exportValues[_exportValues.Count - 1];
                var text = lastValue.GetDisplayText().TrimEnd();
                if(string.IsNullOrEmpty(text))
                {
                    _exportValues.Remove(lastValue);
                }
                else
                {
                    _exportValues[_exportValues.Count - 1] = new ExportValue(text);
                }
            }
        }

        /// <summary>
        /// Focus is called while the flag is still set, so any text event raised there is ignored
        /// too.
        /// </summary>
        private void SetProgrammaticText(string text, int cursorPosition)
        {
            _programmaticTextChanged = true;
            textBoxFileNameFormat.Text = text;
            textBoxFileNameFormat.SelectionStart = cursorPosition;
            textBoxFileNameFormat.Focus();
            _programmaticTextChanged = false;
        }

        private string ExportValuesToString()
        {
            return ReleaseDataHelper.ExportValuesToString(_exportValues, false);
        }

        /// <summary>
        /// Returns null if either side is null; otherwise one new item made from the two display
        /// texts, left first.
        /// </summary>
        private ExportValue MergeExportValues(ExportValue left, ExportValue right)
        {
            if(left == null || right == null)
            {
                return null;
            }

            return new ExportValue(left.GetDisplayText() + right.GetDisplayText());
        }

        /// <summary>
        /// Describes where the caret falls in the rendered string. Start and End are zero-based,
        /// inclusive character indices of the item, and Offset is the caret position minus Start.
        /// Each MoveNext starts right after the previous End, which begins at -1.
        /// </summary>
        private class ExportValuePos
        {
            #region Constructors

            public ExportValuePos()
            {
                Index = -1;
                Start = -1;
                End = -1;
                Offset = 0;
            }

            #endregion

            #region Properties

            public ExportValue ExportValue { get; set; }
            public int Index { get; private set; }
            public int Start { get; private set; }
            public int End { get; private set; }
            public int Offset { get; private set; }

            #endregion

            #region Methods

            public void MoveNext(int newEnd, int newOffset)
            {
                Index++;
                Start = End + 1;
                End = newEnd;
                Offset = newOffset;
            }

            #endregion
        }

        /// <summary>
        /// Walks the items, giving each the range of its display text, and stops at the first item
        /// whose End is at or past the caret. With ["abc", "XY"], caret 3 gives Index 1, Start 3,
        /// End 4 and Offset 0, while caret 1 gives Index 0 and Offset 1. If the caret is after all
        /// text (caret 5, or 0 on an empty list), the result has a null item, Index equal to Count
        /// and Start equal to the caret, so callers treat it as a prepend at the end.
        /// </summary>
        private ExportValuePos ExportValueAtCursorPosition(int cursorPos)
        {
            var pos = new ExportValuePos();

            foreach(var item in _exportValues)
            {
                if(item != null)
                {
                    pos.MoveNext(pos.End + item.GetDisplayText().Length, cursorPos - pos.End - 1);

                    if(pos.End >= cursorPos)
                    {
                        pos.ExportValue = item;
                        break;
                    }
                }
            }

            //Cursor is behind last export value
            if(cursorPos > pos.End)
            {
                pos.ExportValue = null;
                pos.MoveNext(-1, 0);
            }

            return pos;
        }

        /// <summary>
        /// Only constant-source items count as text. Null gives false, so checks on a missing
        /// neighbour at either end of the list are harmless.
        /// </summary>
        private bool IsTextExportValue(ExportValue value)
        {
            return value != null && value.SourceType == KfxLinkSourceType.KFXLINK_SOURCE_TYPE_CONSTANT;
        }

        /// <summary>
        /// Inserts or merges the new item at the caret, re-renders the text with the caret placed
        /// after the added text, and raises FileNameFormatChanged.
        /// </summary>
        private void AddExportValue(int cursorPosition, ExportValue addExportValue)
        {
            if(addExportValue == null)
            {
                return;
            }

            var newCursorPos = cursorPosition;
            var pos = ExportValueAtCursorPosition(cursorPosition);
            ExportValue prevValue = null;

            if(pos.Index > 0)
            {
                prevValue = _exportValues[pos.Index - 1];
            }

            ExportValue nextValue = null;

            if(pos.Index < _exportValues.Count - 1)
            {
                nextValue = _exportValues[pos.Index + 1];
            }

            // Adjacent text is merged so the list never holds two neighbouring text items. When
            // the current item is the only text item, the new text goes in as its own item. At the
            // end of the list (null item, Index equal to Count), text joins a text item before it,
            // and anything else is appended.
            if(cursorPosition == pos.Start) //Cursor is before item -> Prepend
            {
                var doInsert = false;

                if(IsTextExportValue(pos.ExportValue) && IsTextExportValue(addExportValue))
                {
                    if(prevValue != null || nextValue != null)
                    {
                        _exportValues[pos.Index] = MergeExportValues(addExportValue, pos.ExportValue);
                    }
                    else
                    {
                        doInsert = true;
                    }
                }
                else if(IsTextExportValue(addExportValue) && IsTextExportValue(prevValue))
                {
                    _exportValues[pos.Index - 1] = MergeExportValues(prevValue, addExportValue);
                }
                else
                {
                    doInsert = true;
                }

                if(doInsert)
                {
                    _exportValues.Insert(pos.Index, addExportValue);
                }

                newCursorPos += addExportValue.GetDisplayText().Length;
            }
            else if(pos.Start < cursorPosition && cursorPosition <= pos.End) //Cursor is inside item
            {
                // The caret is strictly after Start, so both halves are non-empty. For example,
                // "abc" with caret 1 and field F gives ["a", F, "bc"]. Inside a field nothing is
                // added, and the caret jumps past the field when the text is re-rendered.
                if(IsTextExportValue(pos.ExportValue))
                {
                    var exportValueText = pos.ExportValue.GetDisplayText();
                    var frontText = new ExportValue(exportValueText.Substring(0, pos.Offset));
                    var backText = new ExportValue(exportValueText.Substring(pos.Offset));
                    

                    if(IsTextExportValue(addExportValue))
                    {
                        _exportValues[pos.Index] = MergeExportValues(MergeExportValues(frontText, addExportValue),
                                                                     backText);
                    }
                    else
                    {
                        _exportValues[pos.Index] = frontText;
                        _exportValues.Insert(pos.Index + 1, addExportValue);
                        _exportValues.Insert(pos.Index + 2, backText);
                    }

                    newCursorPos += addExportValue.GetDisplayText().Length;
                }
                else
                {
                    //Disable adding to fields
                    newCursorPos = pos.End + 1;
                }
            }
            else //Cursor is behind item
            {
                if(IsTextExportValue(pos.ExportValue) && IsTextExportValue(addExportValue))
                {
                    _exportValues[pos.Index] = MergeExportValues(pos.ExportValue, addExportValue);
                }
                else if(IsTextExportValue(addExportValue) && IsTextExportValue(nextValue))
                {
                    _exportValues[pos.Index + 1] = MergeExportValues(addExportValue, nextValue);
                }
                else
                {
                    _exportValues.Insert(pos.Index + 1, addExportValue);
                }

                newCursorPos += addExportValue.GetDisplayText().Length;
            }

            SetProgrammaticText(ExportValuesToString(), newCursorPos);

            if(FileNameFormatChanged != null)
            {
                FileNameFormatChanged(this, new EventArgs());
            }
        }

        /// <summary>
        /// The deleted character sits at index cursorPos of the old text, for both Backspace and
        /// Delete, so the item found is the one containing it, and Offset is its index within that
        /// item. With a deleteLen of 1 the caret stays put. A text item that becomes empty is
        /// removed.
        /// </summary>
        private void RemoveExportValue(int cursorPos, int deleteLen)
        {
            var pos = ExportValueAtCursorPosition(cursorPos);

            if(pos == null)
            {
                return;
            }

            var prevValue = pos.Index > 0 ? _exportValues[pos.Index - 1] : null;
            var nextValue = pos.Index < _exportValues.Count - 1 ? _exportValues[pos.Index + 1] : null;
            var text = pos.ExportValue.GetDisplayText();
            var newCursorPos = cursorPos;

            if(IsTextExportValue(pos.ExportValue))
            {
                text = text.Remove(pos.Offset, deleteLen);

                if(string.IsNullOrEmpty(text))
                {
                    _exportValues.RemoveAt(pos.Index);
                }
                else
                {
                    _exportValues[pos.Index] = new ExportValue(text);
                }

                newCursorPos -= deleteLen - 1;
            }
            else
            {
                // A field is removed as a whole. If text items stood on both sides, they are
                // joined: ["ab", F, "cd"] becomes ["abcd"], and the caret moves to where the field
                // started.
                newCursorPos = pos.Start;
                _exportValues.RemoveAt(pos.Index);

                if(IsTextExportValue(prevValue) && IsTextExportValue(nextValue))
                {
                    _exportValues[pos.Index - 1] = MergeExportValues(prevValue, nextValue);
                    _exportValues.RemoveAt(pos.Index);
                }
            }

            SetProgrammaticText(ExportValuesToString(), newCursorPos);
            if(FileNameFormatChanged != null)
            {
                FileNameFormatChanged(this, new EventArgs());
            }
        }

        private enum EditMode
        {
            None,
            AddSingle,
            AddMulti,
            DelelteSingle,
            DeleteMulti,
        }

        /// <summary>
        /// The text box already shows the user's edit. The old text is rebuilt from the list, and
        /// only the change in length is used to tell what happened.
        /// </summary>
        private void OnTextChanged(object sender, EventArgs e)
        {
            
            if(_programmaticTextChanged)
            {
                return;
            }

            var cursorPos = textBoxFileNameFormat.SelectionStart;
            var newText = textBoxFileNameFormat.Text;
            var oldText = ExportValuesToString();
            var editMode = EditMode.None;
            var inputOffset = cursorPos;

            if(newText.Length > oldText.Length)
            {
                //Adding
                editMode = (newText.Length - oldText.Length) > 1 ? EditMode.AddMulti : EditMode.AddSingle;
                // inputOffset is where typing began: old "ab" with "x" typed at 1 gives new "axb",
                // caret 2 and inputOffset 1.
                inputOffset -= newText.Length - oldText.Length;
                if(inputOffset < 0)
                {
                    inputOffset = 0;
                }
            }
            else if(newText.Length < oldText.Length)
            {
                //Deleting
                editMode = (oldText.Length - newText.Length) > 1 ? EditMode.DeleteMulti : EditMode.DelelteSingle;
                inputOffset += oldText.Length - newText.Length;
            }

            switch(editMode)
            {
                case EditMode.AddSingle:
                    var addedString = newText.Substring(inputOffset, newText.Length - oldText.Length);

                    // Brace characters cannot be typed; the text is restored and the caret is left
                    // where the brace would have gone.
                    if((addedString == "{")  || (addedString == "}"))
                    {
                        SetProgrammaticText(ExportValuesToString(), inputOffset);
                        break;
                    }
                    
                    var item = new ExportValue(addedString, KfxLinkSourceType.KFXLINK_SOURCE_TYPE_CONSTANT);
                    AddExportValue(inputOffset, item);
                    break;

                case EditMode.DelelteSingle:
                    RemoveExportValue(cursorPos, oldText.Length - newText.Length);
                    break;

                // Multi-character inserts or deletes, and edits that keep the length (such as
                // replacing one selected character), are undone by rendering the list again, with
                // the caret at inputOffset.
                case EditMode.AddMulti:
                default:
                    SetProgrammaticText(ExportValuesToString(), inputOffset);
                    break;
            }
        }

        private void OnOpenExportValueMenu(object sender, EventArgs e)
        {
            if(_valuesMenu == null)
            {
                return;
            }

            //Disable unused menu items
            _valuesMenu.EnableDeleteMenu = false;
            _valuesMenu.EnableTextConstantMenu = false;

            // Selecting the text box moves focus into this control and raises its Enter event,
            // which attaches the click handlers before the menu opens.
            if(!_eneteredControl)
            {
                textBoxFileNameFormat.Select();
            }
            _valuesMenu.Show(btnShowExportValuesMenu, 0, btnShowExportValuesMenu.Height);
        }

        /// <summary>
        /// Handlers stay attached only between Enter and Leave, so menu clicks add values only to
        /// the control that has focus.
        /// </summary>
        private void OnFileNameFormat_Enter(object sender, EventArgs e)
        {
            if(_valuesMenu == null || _eneteredControl)
            {
                return;
            }

            _valuesMenu.DocumentIndexFieldsMenuItemClicked += DocumentIndexFieldsMenuItem_Click;
            _valuesMenu.FolderIndexFieldsMenuItemClicked += FolderIndexFieldsMenuItem_Click;
            _valuesMenu.BatchFieldsMenuItemClicked += BatchIndexFieldsMenuItem_Click;
            _valuesMenu.GaltarixCaptureValuesMenuItemClicked += GaltarixValuesMenuItem_Click;
            _eneteredControl = true;
        }

        private void OnFileNameFormat_Leave(object sender, EventArgs e)
        {
            if(_valuesMenu == null || !_eneteredControl)
            {
                return;
            }

            _valuesMenu.DocumentIndexFieldsMenuItemClicked -= DocumentIndexFieldsMenuItem_Click;
            _valuesMenu.FolderIndexFieldsMenuItemClicked -= FolderIndexFieldsMenuItem_Click;
            _valuesMenu.BatchFieldsMenuItemClicked -= BatchIndexFieldsMenuItem_Click;
            _valuesMenu.GaltarixCaptureValuesMenuItemClicked -= GaltarixValuesMenuItem_Click;
            _eneteredControl = false;
        }

        private void DocumentIndexFieldsMenuItem_Click(object sender, EventArgs e)
        {
            var menuItem = (ToolStripMenuItem)sender;
            var item = new ExportValue(menuItem.Text, KfxLinkSourceType.KFXLINK_SOURCE_TYPE_DICTIONARY);
            AddExportValue(textBoxFileNameFormat.SelectionStart, item);
        }

        private void FolderIndexFieldsMenuItem_Click(object sender, EventArgs e)
        {
            var menuItem = (ToolStripMenuItem)sender;
            // Folder fields take their value from the item's Tag; the other menus use the item's
            // Text.
            var item = new ExportValue(menuItem.Tag.ToString(), KfxLinkSourceType.KFXLINK_SOURCE_TYPE_DICTIONARY);
            AddExportValue(textBoxFileNameFormat.SelectionStart, item);
        }

        private void BatchIndexFieldsMenuItem_Click(object sender, EventArgs e)
        {
            var menuItem = (ToolStripMenuItem)sender;
            var item = new ExportValue(menuItem.Text, KfxLinkSourceType.KFXLINK_SOURCE_TYPE_BATCH);
            AddExportValue(textBoxFileNameFormat.SelectionStart, item);
        }

        private void GaltarixValuesMenuItem_Click(object sender, EventArgs e)
        {
            var menuItem = (ToolStripMenuItem)sender;
            var item = new ExportValue(menuItem.Text, KfxLinkSourceType.KFXLINK_SOURCE_TYPE_SYSTEM);
            AddExportValue(textBoxFileNameFormat.SelectionStart, item);
        }
        #endregion
    }
}
