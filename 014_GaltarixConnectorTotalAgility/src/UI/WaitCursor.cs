/*
 * Shows the wait cursor on a form for the lifetime of an object, for use in a using block. The
 * constructor saves the form's cursor and sets Cursors.WaitCursor, and Dispose puts the saved
 * cursor back.
 */
using System;
using System.Windows.Forms;

namespace Galtarix.Connector.TotalAgility.UI
{
    public class WaitCursor : IDisposable
    {
        private readonly Form _parentForm;
        private readonly Cursor _originalCursor;

        public WaitCursor(Form parentForm)
        {
            if (parentForm == null)
            {
                throw new ArgumentNullException("parentForm");
            }

            _parentForm = parentForm;
            _originalCursor = _parentForm.Cursor;
            _parentForm.Cursor = Cursors.WaitCursor;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Restores the cursor captured at construction, overwriting any cursor set on the
                // form in between.
                _parentForm.Cursor = _originalCursor;
            }
        }
    }
}
