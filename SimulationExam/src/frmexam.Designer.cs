namespace SimulationExam
{
    public partial class frmexam : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Label lbldragtype2ans;
        private System.Windows.Forms.Label lbldraganswer2a;

        public frmexam()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.lbldragtype2ans = new System.Windows.Forms.Label();
            this.lbldraganswer2a = new System.Windows.Forms.Label();
            this.SuspendLayout();
            //
            // lbldragtype2ans
            //
            this.lbldragtype2ans.AllowDrop = true;
            this.lbldragtype2ans.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbldragtype2ans.Location = new System.Drawing.Point(12, 12);
            this.lbldragtype2ans.Name = "lbldragtype2ans";
            this.lbldragtype2ans.Size = new System.Drawing.Size(200, 40);
            this.lbldragtype2ans.Text = "lbldragtype2ans";
            this.lbldragtype2ans.DragLeave += new System.EventHandler(this.lbldragtype2ans_DragLeave);
            //
            // lbldraganswer2a
            //
            this.lbldraganswer2a.AllowDrop = true;
            this.lbldraganswer2a.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbldraganswer2a.Location = new System.Drawing.Point(12, 64);
            this.lbldraganswer2a.Name = "lbldraganswer2a";
            this.lbldraganswer2a.Size = new System.Drawing.Size(200, 40);
            this.lbldraganswer2a.Text = "lbldraganswer2a";
            this.lbldraganswer2a.DragLeave += new System.EventHandler(this.lbldraganswer2a_DragLeave);
            //
            // frmexam
            //
            this.ClientSize = new System.Drawing.Size(224, 116);
            this.Controls.Add(this.lbldragtype2ans);
            this.Controls.Add(this.lbldraganswer2a);
            this.Name = "frmexam";
            this.Text = "frmexam";
            this.ResumeLayout(false);
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void lbldragtype2ans_DragLeave(object sender, System.EventArgs e)
        {
            lbldragtype2ans_dragleave(sender, e as System.Windows.Forms.DragEventArgs);
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void lbldraganswer2a_DragLeave(object sender, System.EventArgs e)
        {
            lbldragtype2ans_dragleave(sender, e as System.Windows.Forms.DragEventArgs);
        }
    }
}
