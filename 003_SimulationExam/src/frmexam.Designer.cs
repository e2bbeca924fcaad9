namespace SimulationExam
{
    public partial class frmexam : System.Windows.Forms.Form
    {
        [System.Runtime.CompilerServices.SpecialName, System.Diagnostics.DebuggerStepThrough()]
        private void lbldragtype2ans_DragLeave(object sender, System.EventArgs e)
        {
            lbldragtype2ans_dragleave(sender, (System.Windows.Forms.DragEventArgs)e);
        }

        [System.Runtime.CompilerServices.SpecialName, System.Diagnostics.DebuggerStepThrough()]
        private void lbldraganswer2a_DragLeave(object sender, System.EventArgs e)
        {
            lbldragtype2ans_dragleave(sender, (System.Windows.Forms.DragEventArgs)e);
        }
    }
}
