using System.Drawing;
using System.Windows.Forms;
using Galtarix.Connector.TotalAgility.Properties;

namespace Galtarix.Connector.TotalAgility.UI
{
    partial class CustomFileName
    {
        private System.ComponentModel.IContainer components;
        private TextBox textBoxFileNameFormat;
        private Button btnShowExportValuesMenu;

        protected override void Dispose(bool disposing)
        {
            if(disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            textBoxFileNameFormat = new TextBox();
            btnShowExportValuesMenu = new Button();
            SuspendLayout();
            // 
            // textBoxFileNameFormat
            // 
            textBoxFileNameFormat.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            textBoxFileNameFormat.Location = new Point(0, 2);
            textBoxFileNameFormat.Margin = new Padding(0, 1, 0, 1);
            textBoxFileNameFormat.Name = "textBoxFileNameFormat";
            textBoxFileNameFormat.Size = new Size(349, 22);
            textBoxFileNameFormat.TabIndex = 0;
            textBoxFileNameFormat.TextChanged += OnTextChanged;
            // 
            // btnShowExportValuesMenu
            // 
            btnShowExportValuesMenu.Anchor = AnchorStyles.Right;
            btnShowExportValuesMenu.Image = Resources.LinksMenuArrow;
            btnShowExportValuesMenu.Location = new Point(329, 0);
            btnShowExportValuesMenu.Margin = new Padding(0, 0, 0, 0);
            btnShowExportValuesMenu.Name = "btnShowExportValuesMenu";
            btnShowExportValuesMenu.Size = new Size(20, 18);
            btnShowExportValuesMenu.TabIndex = 1;
            btnShowExportValuesMenu.UseVisualStyleBackColor = true;
            btnShowExportValuesMenu.Click += OnOpenExportValueMenu;
            // 
            // CustomFileName
            // 
            AutoSize = true;
            Controls.Add(btnShowExportValuesMenu);
            Controls.Add(textBoxFileNameFormat);
            Name = "CustomFileName";
            Size = new Size(349, 24);
            Enter += OnFileNameFormat_Enter;
            Leave += OnFileNameFormat_Leave;
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
