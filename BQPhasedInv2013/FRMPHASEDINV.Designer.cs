namespace BQPhasedInv2013
{
    partial class FrmPhasedInv
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.lblProject = new System.Windows.Forms.Label();
            this.cmbProject = new System.Windows.Forms.ComboBox();
            this.lblPhase = new System.Windows.Forms.Label();
            this.cmbPhase = new System.Windows.Forms.ComboBox();
            this.lblInvNum = new System.Windows.Forms.Label();
            this.txtInvNum = new System.Windows.Forms.TextBox();
            this.lblInvDate = new System.Windows.Forms.Label();
            this.dtInvDate = new System.Windows.Forms.DateTimePicker();
            this.lblAmount = new System.Windows.Forms.Label();
            this.txtAmount = new System.Windows.Forms.TextBox();
            this.lblExpenses = new System.Windows.Forms.Label();
            this.txtExpenses = new System.Windows.Forms.TextBox();
            this.lblMSTRate = new System.Windows.Forms.Label();
            this.txtMSTRate = new System.Windows.Forms.TextBox();
            this.lblMETRate = new System.Windows.Forms.Label();
            this.txtMETRate = new System.Windows.Forms.TextBox();
            this.lblTotals = new System.Windows.Forms.Label();
            this.cmdCreate = new System.Windows.Forms.Button();
            this.cmdCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            System.Windows.Forms.Label[] labels = { this.lblProject, this.lblPhase, this.lblInvNum, this.lblInvDate, this.lblAmount, this.lblExpenses, this.lblMSTRate, this.lblMETRate };
            string[] texts = { "Phased project:", "Phase:", "Invoice number:", "Invoice date:", "Phase amount billed:", "Expenses billed:", "Service tax rate (%):", "Expense tax rate (%):" };
            for (int i = 0; i < labels.Length; i++)
            {
                labels[i].AutoSize = true;
                labels[i].Location = new System.Drawing.Point(12, 15 + i * 28);
                labels[i].Text = texts[i];
            }
            System.Windows.Forms.Control[] inputs = { this.cmbProject, this.cmbPhase, this.txtInvNum, this.dtInvDate, this.txtAmount, this.txtExpenses, this.txtMSTRate, this.txtMETRate };
            string[] names = { "cmbProject", "cmbPhase", "txtInvNum", "dtInvDate", "txtAmount", "txtExpenses", "txtMSTRate", "txtMETRate" };
            for (int i = 0; i < inputs.Length; i++)
            {
                inputs[i].Location = new System.Drawing.Point(150, 12 + i * 28);
                inputs[i].Name = names[i];
                inputs[i].Size = new System.Drawing.Size(i < 2 ? 260 : 120, 21);
                inputs[i].TabIndex = i;
            }
            this.cmbProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbProject.SelectedIndexChanged += new System.EventHandler(this.cmbProject_SelectedIndexChanged);
            this.cmbPhase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.dtInvDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.txtAmount.TextChanged += new System.EventHandler(this.fp_Amounts_Changed);
            this.txtExpenses.TextChanged += new System.EventHandler(this.fp_Amounts_Changed);
            this.txtMSTRate.TextChanged += new System.EventHandler(this.fp_Amounts_Changed);
            this.txtMETRate.TextChanged += new System.EventHandler(this.fp_Amounts_Changed);
            // 
            // lblTotals
            // 
            this.lblTotals.Location = new System.Drawing.Point(12, 240);
            this.lblTotals.Name = "lblTotals";
            this.lblTotals.Size = new System.Drawing.Size(398, 52);
            // 
            // cmdCreate
            // 
            this.cmdCreate.Location = new System.Drawing.Point(224, 300);
            this.cmdCreate.Name = "cmdCreate";
            this.cmdCreate.Size = new System.Drawing.Size(105, 25);
            this.cmdCreate.TabIndex = 8;
            this.cmdCreate.Text = "Create Invoice";
            this.cmdCreate.Click += new System.EventHandler(this.cmdCreate_Click);
            // 
            // cmdCancel
            // 
            this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdCancel.Location = new System.Drawing.Point(335, 300);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(75, 25);
            this.cmdCancel.TabIndex = 9;
            this.cmdCancel.Text = "Cancel";
            // 
            // FrmPhasedInv
            // 
            this.AcceptButton = this.cmdCreate;
            this.CancelButton = this.cmdCancel;
            this.ClientSize = new System.Drawing.Size(422, 337);
            this.Controls.AddRange(labels);
            this.Controls.AddRange(inputs);
            this.Controls.Add(this.lblTotals);
            this.Controls.Add(this.cmdCreate);
            this.Controls.Add(this.cmdCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmPhasedInv";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Phased Invoice";
            this.Load += new System.EventHandler(this.FrmPhasedInv_Load);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FrmPhasedInv_FormClosed);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lblProject;
        private System.Windows.Forms.ComboBox cmbProject;
        private System.Windows.Forms.Label lblPhase;
        private System.Windows.Forms.ComboBox cmbPhase;
        private System.Windows.Forms.Label lblInvNum;
        private System.Windows.Forms.TextBox txtInvNum;
        private System.Windows.Forms.Label lblInvDate;
        private System.Windows.Forms.DateTimePicker dtInvDate;
        private System.Windows.Forms.Label lblAmount;
        private System.Windows.Forms.TextBox txtAmount;
        private System.Windows.Forms.Label lblExpenses;
        private System.Windows.Forms.TextBox txtExpenses;
        private System.Windows.Forms.Label lblMSTRate;
        private System.Windows.Forms.TextBox txtMSTRate;
        private System.Windows.Forms.Label lblMETRate;
        private System.Windows.Forms.TextBox txtMETRate;
        private System.Windows.Forms.Label lblTotals;
        private System.Windows.Forms.Button cmdCreate;
        private System.Windows.Forms.Button cmdCancel;
    }
}
