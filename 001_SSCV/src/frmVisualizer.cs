/*
 * Builds a window with one label and, when it loads, fills the label from the shared processor's
 * machine, so that machine has to be set before the window opens.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace SSCView
{
    /// <summary>
    /// The visualizer window; shows the machine the processor holds.
    /// </summary>
    public class frmVisualizer : Form
    {
        internal Label lblMachine;

        public frmVisualizer()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.lblMachine = new Label();
            this.SuspendLayout();
            this.lblMachine.AutoSize = true;
            this.lblMachine.Location = new Point(12, 12);
            this.lblMachine.Name = "lblMachine";
            this.ClientSize = new Size(400, 200);
            this.Controls.Add(this.lblMachine);
            this.Name = "frmVisualizer";
            this.Text = "Visualizer";
            this.Load += new EventHandler(this.frmVisualizer_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private void frmVisualizer_Load(object sender, EventArgs e)
        {
            clsMachine machine = clsProcessor.Instance().Machine;
            // A null machine shows "(none)"; the startup tests compare this exact text.
            lblMachine.Text = "Machine: " + (machine == null ? "(none)" : machine.Name);
        }
    }
}
