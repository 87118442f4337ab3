/*
 * Runs the start form's message loop until that form closes.
 */
using System;
using System.Windows.Forms;

namespace GInvaders {
    static class Program {
        [MTAThread]
        static void Main() {
            Application.Run(new frmStart());
        }

    }
}
