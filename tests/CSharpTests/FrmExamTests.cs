using System;
using System.Reflection;
using System.Windows.Forms;
using SimulationExam;
using Xunit;

// Windows Forms under Mono is kept to one thread at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class FrmExamTests
{
    [Fact]
    public void DragLeavingEitherType2AnswerLabelLeavesItTakingNoDrop()
    {
        var form = new frmexam();
        foreach (var name in new[] { "lbldragtype2ans", "lbldraganswer2a" })
        {
            var onDragLeave = typeof(Control).GetMethod("OnDragLeave", BindingFlags.Instance | BindingFlags.NonPublic);
            var e = new DragEventArgs(null, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy);
            onDragLeave.Invoke(form.Controls[name], new object[] { e });
            Assert.Equal(DragDropEffects.None, e.Effect);
            // Windows Forms raises DragLeave with plain EventArgs.
            onDragLeave.Invoke(form.Controls[name], new object[] { EventArgs.Empty });
        }
    }
}
