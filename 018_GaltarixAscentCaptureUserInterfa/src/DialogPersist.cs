/*
 * Saves and restores the Checked state of every CheckBox and RadioButton on a form through
 * AscentInfo. Values go under a subkey made of the application name and the form's Name, with each
 * control's Name as the value name. Controls are walked depth-first: a check box or radio button
 * is stored itself and its children are not visited, while any other control is only searched
 * through. The public methods set m_strSubKey before each walk, and the private methods depend on
 * it.
 */
using System.Windows.Forms;
using Galtarix.RENLETEC.Configuration;

namespace Galtarix.AscentCapture.UserInterface
{
    public class DialogPersist
    {
        private string m_strApplicationName;
        private string m_strSubKey;

        public DialogPersist(string strApplicationName)
        {
            m_strApplicationName = strApplicationName;
        }

        public void SaveStates(Form oDialog)
        {
            // For application 'App' and a form named 'OptionsForm', the subkey is
            // 'App\OptionsForm'. Controls sharing a Name in different containers share one stored
            // value.
            m_strSubKey = string.Format("{0}\\{1}", m_strApplicationName, oDialog.Name);
            foreach (Control oControl in oDialog.Controls)
            {
                SaveAll(oControl);
            }
        }

        public void RetrieveStates(Form oDialog)
        {
            m_strSubKey = string.Format("{0}\\{1}", m_strApplicationName, oDialog.Name);
            foreach (Control oControl in oDialog.Controls)
            {
                RetrieveAll(oControl);
            }
        }

        #region Private Methods
        private void SaveAll(Control oControl)
        {
            if (oControl is CheckBox)
            {
                CheckBox oThisControl = oControl as CheckBox;
                AscentInfo.SetSubKeyValue(m_strSubKey, oThisControl.Name, (object)oThisControl.Checked, true);
            }
            else if (oControl is RadioButton)
            {
                RadioButton oThisControl = oControl as RadioButton;
                AscentInfo.SetSubKeyValue(m_strSubKey, oThisControl.Name, (object)oThisControl.Checked, true);
            }
            else
            {
                foreach (Control oButton in oControl.Controls)
                {
                    SaveAll(oButton);
                }
            }
        }

        private void RetrieveAll(Control oControl)
        {
            if (oControl is CheckBox)
            {
                CheckBox oThisControl = oControl as CheckBox;
                oThisControl.Checked = RetrieveCheckState(oThisControl.Name, oThisControl.Checked);
            }
            else if (oControl is RadioButton)
            {
                RadioButton oThisControl = oControl as RadioButton;
                oThisControl.Checked = RetrieveCheckState(oThisControl.Name, oThisControl.Checked);
            }
            else
            {
                foreach (Control oButton in oControl.Controls)
                {
                    RetrieveAll(oButton);
                }
            }
        }

        private bool RetrieveCheckState(string strControlName, bool bDefault)
        {
            // The current Checked state is passed as the default, so a missing value leaves the
            // control as it is. A string counts as true only when it equals 'True' ignoring case,
            // and any other string gives false. Any non-string value must be a bool for the cast
            // to succeed.
            object Value = AscentInfo.GetSubKeyValue(m_strSubKey, strControlName, (object)bDefault, true);
            if(Value is string)
            {
                return Value.ToString().Equals(bool.TrueString,  System.StringComparison.CurrentCultureIgnoreCase);
            }

            return (bool)Value; 
        }

        #endregion //Private Methods
    }
}
