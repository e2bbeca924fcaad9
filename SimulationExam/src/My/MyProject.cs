using System;
using System.Windows.Forms;

namespace SimulationExam.My
{
    /// <summary>
    /// The program's start: opens the exam window.
    /// </summary>
    static class MyProject
    {
        [STAThread]
        static void Main()
        {
            Application.Run(new frmexam());
        }
    }
}
