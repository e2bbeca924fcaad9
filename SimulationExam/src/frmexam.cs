using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace SimulationExam
{
    public partial class frmexam : Form
    {
        /// <summary>
        /// Bridges an EventArgs-typed handler to one expecting DragEventArgs; the step-through
        /// attribute keeps the debugger out.
        /// </summary>
        [DebuggerStepThrough()]
        private void lbldragtype2ans_DragLeaveForward(object sender, EventArgs e)
        {
            // Drag-leave is raised with plain EventArgs, which reach the handler as null.
            lbldragtype2ans_dragleave(sender, e as DragEventArgs);
        }

        /// <summary>
        /// The drag has left the label, so nothing may be dropped there.
        /// </summary>
        private void lbldragtype2ans_dragleave(object sender, DragEventArgs e)
        {
            if (e != null)
            {
                e.Effect = DragDropEffects.None;
            }
        }
    }
}
