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
            var e = new DragEventArgs(null, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy);
            typeof(Control).GetMethod("OnDragLeave", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(form.Controls[name], new object[] { e });
            Assert.Equal(DragDropEffects.None, e.Effect);
        }
    }
}
