/*
 * A fixed-size dialog: OK's click handler copies the radio choice and the spin box value into the
 * public fields standardImport and edgeToleranceAngle, and Cancel leaves them unchanged. The angle
 * box is enabled only while the smoothed option is checked.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace openglFramework
{
    /// <summary>
    /// Asks how a binary STL file is imported: as flat facets that keep their colours, or as a
    /// smoothed mesh whose normals are averaged across edges sharper than an angle.
    /// </summary>
    public class StlImportOptions : Form
    {
        public bool standardImport = true;
        /// <summary>
        /// Edge angle in degrees for the smoothed import.
        /// </summary>
        public float edgeToleranceAngle = 89;

        private RadioButton standardRadioButton;
        private RadioButton smoothRadioButton;
        private Label angleLabel;
        private NumericUpDown angleNumericUpDown;
        private Button okButton;
        private Button cancelButton;

        public StlImportOptions()
        {
            this.InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.standardRadioButton = new RadioButton();
            this.smoothRadioButton = new RadioButton();
            this.angleLabel = new Label();
            this.angleNumericUpDown = new NumericUpDown();
            this.okButton = new Button();
            this.cancelButton = new Button();
            ((System.ComponentModel.ISupportInitialize)(this.angleNumericUpDown)).BeginInit();
            this.SuspendLayout();

            this.standardRadioButton.Text = "Standard (flat facets, file colours)";
            this.standardRadioButton.Image = Properties.Resources.stl;
            this.standardRadioButton.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.standardRadioButton.Location = new Point(12, 12);
            this.standardRadioButton.Size = new Size(260, 24);
            this.standardRadioButton.Checked = true;
            this.standardRadioButton.CheckedChanged += new EventHandler(this.radioButton_CheckedChanged);

            this.smoothRadioButton.Text = "Smoothed";
            this.smoothRadioButton.Image = Properties.Resources.smooth_stl;
            this.smoothRadioButton.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.smoothRadioButton.Location = new Point(12, 42);
            this.smoothRadioButton.Size = new Size(260, 24);

            this.angleLabel.Text = "Edge angle (degrees):";
            this.angleLabel.Location = new Point(32, 74);
            this.angleLabel.Size = new Size(130, 20);

            this.angleNumericUpDown.Location = new Point(168, 72);
            this.angleNumericUpDown.Size = new Size(60, 20);
            this.angleNumericUpDown.Minimum = 0;
            this.angleNumericUpDown.Maximum = 180;
            this.angleNumericUpDown.Value = (decimal)this.edgeToleranceAngle;
            this.angleNumericUpDown.Enabled = false;

            this.okButton.Text = "OK";
            this.okButton.Location = new Point(116, 108);
            this.okButton.DialogResult = DialogResult.OK;
            this.okButton.Click += new EventHandler(this.okButton_Click);

            this.cancelButton.Text = "Cancel";
            this.cancelButton.Location = new Point(197, 108);
            this.cancelButton.DialogResult = DialogResult.Cancel;

            this.AcceptButton = this.okButton;
            this.CancelButton = this.cancelButton;
            this.ClientSize = new Size(284, 143);
            this.Controls.Add(this.standardRadioButton);
            this.Controls.Add(this.smoothRadioButton);
            this.Controls.Add(this.angleLabel);
            this.Controls.Add(this.angleNumericUpDown);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.cancelButton);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "STL import";
            ((System.ComponentModel.ISupportInitialize)(this.angleNumericUpDown)).EndInit();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// This is wired only to the standard button, which is enough because the two buttons share
        /// a container, so checking either one unchecks the other and raises this event.
        /// </summary>
        private void radioButton_CheckedChanged(object sender, EventArgs e)
        {
            this.angleNumericUpDown.Enabled = this.smoothRadioButton.Checked;
        }

        private void okButton_Click(object sender, EventArgs e)
        {
            this.standardImport = this.standardRadioButton.Checked;
            this.edgeToleranceAngle = (float)this.angleNumericUpDown.Value;
        }
    }
}
