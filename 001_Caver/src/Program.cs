using System;
using System.Windows.Forms;

namespace Caver
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [MTAThread]
        static void Main()
        {
            // The message loop runs until frmStart closes, which ends the program.
            Application.Run(new frmStart());
        }
    }
}
