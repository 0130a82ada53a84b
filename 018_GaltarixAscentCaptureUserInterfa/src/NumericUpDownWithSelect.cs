/*
 * A NumericUpDown that selects all of its text on click, double-click, focus entry and Up or Down
 * key release, so typing replaces the value. It can also drop the characters '.', '-', ',' and '+'
 * as they are typed. Its accessible object reports the AccessibleName, or an empty string, as the
 * name, and the List role unless another role is set.
 */
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Galtarix.AscentCapture.UserInterface
{
    /// <summary>
    /// Summary description for NumericUpDownWithSelect.
    /// </summary>
    public class NumericUpDownWithSelect : NumericUpDown
    {
        private bool m_bNumericOnly = true;

        public bool NumericOnly
        {
            get
            {
                return m_bNumericOnly;
            }

            set
            {
                m_bNumericOnly = value;
            }
        }

        protected override void OnDoubleClick(System.EventArgs e)
        {
            base.OnDoubleClick(e);

            SelectContents();
        }

        protected override void OnEnter(System.EventArgs e)
        {
            base.OnEnter(e);

            SelectContents();
        }

        protected override void OnClick(System.EventArgs e)
        {
            base.OnClick(e);

            SelectContents();
        }

        private void SelectContents()
        {
            // Selection is skipped while the current cursor is the I-beam, so a click inside the
            // text field keeps the caret where the user put it.
            if (Cursor.Current != Cursors.IBeam)
            {
                this.Select(0, this.Text.Length);
            }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);

            if (NumericOnly)
            {
                // Ignore characters like comma, period, dashes, etc.
                if (e.KeyChar == '.' || e.KeyChar == '-' || e.KeyChar == ',' || e.KeyChar == '+')
                {
                    // Handled is set after base.OnKeyPress has run, which stops the control from
                    // taking the character. With NumericOnly false, decimal points and signs can
                    // be typed.
                    e.Handled = true;
                }
            }
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);

            // KeyData includes modifiers, so Shift+Up or Ctrl+Down does not reselect the text.
            if (e.KeyData == Keys.Up || e.KeyData == Keys.Down)
            {
                SelectContents();
            }
        }

        protected override AccessibleObject CreateAccessibilityInstance() 
        {
            return new AccNumUpDnAccessibleObject(this);
        }
    }

    internal class AccNumUpDnAccessibleObject : Control.ControlAccessibleObject
    {
        public AccNumUpDnAccessibleObject(NumericUpDownWithSelect owner) : base(owner)
        {}

        public override string Name 
        {
            get 
            {
                // The name is never null: without an AccessibleName it is empty.
                string name = "";
                string accName = Owner.AccessibleName;
                if (accName != null) 
                {
                    name = accName;
                }
                return name;
            }
            set 
            {
                base.Name = value;
            }
        }

        public override AccessibleRole Role 
        {
            get 
            {
                AccessibleRole role = ((NumericUpDownWithSelect)Owner).AccessibleRole;
                // The cast holds because the only constructor takes a NumericUpDownWithSelect as
                // owner.
                if (role == AccessibleRole.Default) 
                {
                    role = AccessibleRole.List;
                }
                return role;
            }
        }
    }
}
