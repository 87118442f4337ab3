using System.Drawing;

namespace Caver
{
    /// <summary>
    /// The button images shared by every form. frmStart loads each once, and the forms compare
    /// them by reference to tell which state a button is in.
    /// </summary>
    public static class Images
    {
        public static Image imgBack;
        public static Image imgNone;
        public static Image imgPause;
        public static Image imgResume;
        public static Image imgRestart;
        public static Image imgOK;
        public static Image imgRetry;
        public static Image imgProceed;
    }
}
