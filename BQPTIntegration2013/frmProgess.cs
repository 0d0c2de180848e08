using System;
using System.Drawing;
using System.Windows.Forms;

namespace BQPTIntegration2013
{
    /// <summary>Shows how far a transfer to Sage 50 is; Cancel asks the transfer to stop (CancelStatus).</summary>
    public class frmProgess : Form
    {
        public Label lblProgress;
        public ProgressBar prgBar;
        private Button cmdCancel;

        /// <summary>Above 0 once Cancel was pressed; the transfer sets it back to 0 when it goes on.</summary>
        public int CancelStatus { get; set; }

        public frmProgess()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            lblProgress = new Label { Location = new Point(12, 12), Size = new Size(376, 20) };
            prgBar = new ProgressBar { Location = new Point(12, 38), Size = new Size(376, 20) };
            cmdCancel = new Button { Text = "Cancel", Location = new Point(313, 68), Size = new Size(75, 24) };
            cmdCancel.Click += (s, e) => CancelStatus = 1;
            Text = "VelroVio <--> Sage 50";
            ClientSize = new Size(400, 102);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            Controls.AddRange(new Control[] { lblProgress, prgBar, cmdCancel });
        }
    }
}
