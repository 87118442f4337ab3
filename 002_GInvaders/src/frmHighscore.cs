/*
 * Shows the player's score and the ten best scores kept in highscore.xml. MyMother loads the list
 * and shows the name panel if the score beats the tenth place. Proceed then inserts the entry with
 * chkPosition, rewrites the file with savPosition and switches to the list. The arrays sName and
 * iPunkte hold the places in order, and every step reads and writes them. Back hands control to
 * the start menu, and any other close ends the application.
 */
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;

namespace GInvaders
{
    /// <summary>
    /// The high-score form after Game Over or the last galaxy. A score that makes the top 10 asks
    /// for a name; the list is kept in highscore.xml in the program's folder. Back closes the game
    /// form and shows the start menu again.
    /// </summary>
    public class frmHighscore : Form
    {
        /// <summary>
        /// Number of places; it sizes the arrays and the label rows and bounds the place numbers
        /// read from the file.
        /// </summary>
        public const int Places = 10;

        private frmMain MainMother;
        private frmStart StartMother;
        /// <summary>
        /// Stays true for every close except one through Back, so closing this form any other way
        /// makes frmHighscore_Closed exit the application.
        /// </summary>
        private bool _fExitAppOnClose = true;
        /// <summary>
        /// Names by place, index 0 first; an empty string marks a free place, which ShowList shows
        /// blank and savPosition skips.
        /// </summary>
        private readonly string[] sName = new string[Places];
        private readonly int[] iPunkte = new int[Places];

        private Label lblHl = new Label();
        private Label lblScore = new Label();
        private Panel pnlName = new Panel();
        private TextBox txtName = new TextBox();
        private Button btnProceed = new Button();
        private Panel pnlList = new Panel();
        private Label[] lblNames = new Label[Places];
        private Label[] lblPoints = new Label[Places];
        private Button btnBack = new Button();

        public static string StartupPath
        {
            // The folder of the assembly that calls this getter; called through HighscoreFile from
            // this class, that is the program's own folder.
            get { return Path.GetDirectoryName(Assembly.GetCallingAssembly().Location); }
        }

        private static string HighscoreFile
        {
            get { return Path.Combine(StartupPath, "highscore.xml"); }
        }

        public frmHighscore()
        {
            this.Text = "G-Invaders - Highscore";
            this.BackColor = Color.FromArgb(0, 0, 16);
            this.ForeColor = Color.FromArgb(247, 247, 247);
            this.ClientSize = new Size(240, 320);
            this.WindowState = FormWindowState.Maximized;
            this.Closed += new EventHandler(frmHighscore_Closed);

            lblHl.Bounds = new Rectangle(0, 8, 240, 30);
            lblHl.Font = new Font(FontFamily.GenericSansSerif, 14F, FontStyle.Bold);
            lblHl.ForeColor = Color.FromArgb(128, 192, 255);
            lblHl.TextAlign = ContentAlignment.TopCenter;
            lblHl.Text = "Highscore";
            lblScore.Bounds = new Rectangle(0, 40, 240, 24);
            lblScore.TextAlign = ContentAlignment.TopCenter;

            // The name panel and the list share these bounds, and ShowList keeps exactly one of
            // them visible.
            pnlName.Bounds = new Rectangle(0, 70, 240, 200);
            Label lblAsk = new Label();
            lblAsk.Bounds = new Rectangle(25, 10, 190, 20);
            lblAsk.Text = "Please enter your name:";
            txtName.Bounds = new Rectangle(25, 34, 190, 21);
            btnProceed.Bounds = new Rectangle(70, 70, 100, 30);
            btnProceed.Text = "Proceed";
            btnProceed.BackColor = Color.FromArgb(0, 0, 16);
            btnProceed.Click += new EventHandler(btnProceed_Click);
            pnlName.Controls.AddRange(new Control[] { lblAsk, txtName, btnProceed });

            pnlList.Bounds = new Rectangle(0, 70, 240, 200);
            for (int i = 0; i < Places; i++)
            {
                Label place = new Label();
                // Rows are 20 pixels apart, so the ten rows fill the panel's 200-pixel height.
                place.Bounds = new Rectangle(10, i * 20, 30, 18);
                place.Text = (i + 1) + ".";
                lblNames[i] = new Label();
                lblNames[i].Bounds = new Rectangle(40, i * 20, 130, 18);
                lblPoints[i] = new Label();
                lblPoints[i].Bounds = new Rectangle(170, i * 20, 60, 18);
                lblPoints[i].TextAlign = ContentAlignment.TopRight;
                pnlList.Controls.AddRange(new Control[] { place, lblNames[i], lblPoints[i] });
            }

            btnBack.Bounds = new Rectangle(0, 284, 120, 36);
            btnBack.Text = "Back";
            btnBack.BackColor = Color.FromArgb(0, 0, 16);
            btnBack.Click += new EventHandler(btnBack_Click);

            this.Controls.AddRange(new Control[] { lblHl, lblScore, pnlName, pnlList, btnBack });
        }

        /// <summary>
        /// Remembers the game form and the start menu, shows the score and opens the name panel when
        /// the score makes the top 10, or the list at once when it does not.
        /// </summary>
        public void MyMother(frmMain frm, frmStart frm2)
        {
            this.MainMother = frm;
            this.StartMother = frm2;
            this.lblScore.Text = "Your score: " + Variables.Score;
            LoadHighScore();
            // A score must be strictly above the tenth entry to be asked for a name: with a full
            // list ending at 1000, a score of 1000 goes straight to the list. A free tenth place
            // counts as 0, so any positive score qualifies and a score of 0 does not.
            ShowList(Variables.Score <= iPunkte[Places - 1]);
        }

        private void ShowList(bool list)
        {
            pnlList.Visible = list;
            pnlName.Visible = !list;
            // Back is off while the name panel shows, so the list is left only after a name is
            // entered, or by closing the window.
            btnBack.Enabled = list;
            for (int i = 0; i < Places; i++)
            {
                lblNames[i].Text = sName[i];
                // A free place shows no points rather than 0.
                lblPoints[i].Text = sName[i] == "" ? "" : Convert.ToString(iPunkte[i]);
            }
        }

        private void LoadHighScore()
        {
            // Cleared first, so a missing file or places absent from it stay free.
            for (int i = 0; i < Places; i++)
            {
                sName[i] = "";
                iPunkte[i] = 0;
            }
            if (!File.Exists(HighscoreFile)) return;
            XmlDocument doc = new XmlDocument();
            doc.Load(HighscoreFile);
            foreach (XmlNode node in doc.DocumentElement.ChildNodes)
            {
                // The name saved last is read back into the text box, ready for the next entry.
                if (node.Name == "Playername") txtName.Text = node.InnerText;
                if (node.Name != "platz") continue;
                int place = Convert.ToInt32(node.Attributes["platz"].Value);
                // Places outside 1 to 10 are ignored, and a place listed twice keeps its last
                // entry.
                if (place < 1 || place > Places) continue;
                sName[place - 1] = node.Attributes["name"].Value;
                iPunkte[place - 1] = Convert.ToInt32(node.Attributes["punkte"].Value);
            }
        }

        /// <summary>The score takes the first place it beats; the places below move down one.</summary>
        private void chkPosition()
        {
            // If no place qualifies, the list is left as it was.
            for (int i = 0; i < Places; i++)
            {
                // The first free place or the first place with a strictly lower score is taken, so
                // a tie goes below the older entry. Example: with only 1234 listed, a score of 100
                // fails at place 1 and takes the free place 2.
                if (sName[i] == "" || Variables.Score > iPunkte[i])
                {
                    // Shifts from the bottom up so each entry is copied before it is overwritten;
                    // the tenth entry falls off the list.
                    for (int j = Places - 1; j > i; j--)
                    {
                        sName[j] = sName[j - 1];
                        iPunkte[j] = iPunkte[j - 1];
                    }
                    sName[i] = txtName.Text;
                    iPunkte[i] = Variables.Score;
                    return;
                }
            }
        }

        private void savPosition()
        {
            XmlWriterSettings settings = new XmlWriterSettings();
            settings.Indent = true;
            // Overwrites the whole file; the element and attribute names match what LoadHighScore
            // reads.
            using (XmlWriter w = XmlWriter.Create(HighscoreFile, settings))
            {
                w.WriteStartElement("Highscore");
                w.WriteElementString("Playername", txtName.Text);
                for (int i = 0; i < Places; i++)
                {
                    // Free places are not written, so reading the file back leaves them free.
                    if (sName[i] == "") continue;
                    w.WriteStartElement("platz");
                    w.WriteAttributeString("name", sName[i]);
                    w.WriteAttributeString("platz", Convert.ToString(i + 1));
                    w.WriteAttributeString("punkte", Convert.ToString(iPunkte[i]));
                    w.WriteEndElement();
                }
                w.WriteEndElement();
            }
        }

        private void btnProceed_Click(object sender, EventArgs e)
        {
            // An empty name is refused and the panel stays, so no entry can look like a free
            // place.
            if (txtName.Text != "")
            {
                chkPosition();
                savPosition();
                ShowList(true);
            }
            else
            {
                MessageBox.Show("Please enter a name!");
            }
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            // Both flags are cleared before anything closes, so this form's close handler does not
            // exit the application; the game form closes and the start menu shows before this form
            // closes.
            this._fExitAppOnClose = false;
            this.MainMother._fExitAppOnClose = false;
            this.MainMother.Close();
            this.StartMother.Show();
            this.Close();
        }

        private void frmHighscore_Closed(object sender, EventArgs e)
        {
            // Any close that does not go through Back ends the application.
            if (this._fExitAppOnClose)
            {
                Application.Exit();
            }
        }
    }
}
