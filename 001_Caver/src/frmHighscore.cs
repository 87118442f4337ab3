/*
 * Shows the end-of-game score screen on a Windows CE form. It loads the ten best entries for the
 * current level and difficulty from highscore.xml next to the assembly, inserts the new score if
 * it beats an entry, rewrites the file, and can also post an encrypted summary to a web server.
 * Control starts in MyMother, which must be called after construction with iHighscore and sLevel
 * already set; it opens either the name panel or the list panel. The ranking lives only in the
 * twenty lblN/lblNp labels, which LoadHighScore fills, chkPosition shifts and savPosition writes
 * back to disk.
 */
namespace Caver {
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Xml;
    using System.Text;
    using System.Net;
    using System.IO;
    using System.Reflection;
    using System.Web;

    public class frmHighscore : System.Windows.Forms.Form {

        // erstellt Highscore XML
        static private string KeySeed = "KEY_SEED_PLACEHOLDER";

        /// <summary>
        /// Set by MyMother; the back and restart handlers close this form after clearing its exit
        /// flag.
        /// </summary>
        private frmMain MainMother;
        /// <summary>
        /// Set by MyMother; it supplies the scale ratios, scrolling velocity, stored online
        /// credentials and version string, and it is shown again when this form is left.
        /// </summary>
        private frmStart StartMother;

        /// <summary>
        /// Score being ranked; it must be assigned before MyMother, which displays it and compares
        /// it with the tenth place.
        /// </summary>
        public long iHighscore = 0;

        #region app own code

        /// <summary>
        /// Directory of the calling assembly; every highscore file path and the level graphics
        /// folder in StartPost are built from it.
        /// </summary>
        public static string StartupPath {
            get { return Path.GetDirectoryName(Assembly.GetCallingAssembly().Location); }
        }
        /// <summary>
        /// While true, closing this form exits the whole application; back and restart clear it so
        /// that closing returns to the start form instead.
        /// </summary>
        private bool _fExitAppOnClose = true;
        /// <summary>
        /// Level name, used as the XML filter attribute, in the heading and as the subfolder under
        /// gfx in StartPost; it must be set before MyMother.
        /// </summary>
        public string sLevel = "";
        /// <summary>
        /// Difficulty word produced by FormatDiff; together with sLevel it selects which XML
        /// entries belong to the table shown.
        /// </summary>
        private string sDiff = "Medium";
        /// <summary>
        /// Snapshot of the ten rank names taken by savPosition, index 0 being rank 1.
        /// </summary>
        private string[] sName = new string[10];
        /// <summary>
        /// Point texts matching sName index for index; they stay strings and are written to the XML
        /// unchanged.
        /// </summary>
        private string[] iPunkte = new string[10];

        /// <summary>
        /// Back and restart stay blank and disabled until the list panel is shown, so the player
        /// cannot leave before a qualifying score is handled.
        /// </summary>
        public frmHighscore() {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            pictProceed2.Image = Images.imgProceed;
            pictBack.Image = Images.imgNone;
            pictRestart.Image = Images.imgNone;

            pictRestart.Enabled = false;
            pictBack.Enabled = false;
        }

        /// <summary>
        /// Order matters here: sDiff must come from the start form before LoadHighScore, because
        /// the loader filters by it, and the tenth place must be loaded before the comparison.
        /// Example: with 1200 in tenth place, a score of 1200 does not qualify (the test is
        /// less-or-equal), so the list appears with back and restart enabled; 1201 opens the name
        /// panel with both buttons still disabled.
        /// </summary>
        public void MyMother(frmMain frm, frmStart frm2) {
            this.MainMother = frm;
            this.StartMother = frm2;

            // Scales every control by the start form's ratios; ShowPanel later overwrites panel
            // bounds with fixed values.
            Functions.ResizeAll(this, StartMother.FRatioX, StartMother.FRatioY);

            this.lblScore.Text = System.Convert.ToString(this.iHighscore);
            this.lblHl.Text = "Highscore - " + this.sLevel;

            this.sDiff = this.FormatDiff(this.StartMother.myScrollingVelocity);
            this.lblDiff.Text = "Difficulty: " + this.sDiff;

            // Prefills the stored online credentials; LoadHighScore may then replace the username
            // with the one saved in the file.
            this.txtUsername.Text = this.StartMother.OnlineUser;
            this.txtPassword.Text = this.StartMother.OnlinePass;

            this.LoadHighScore();
            // The labels start as "0" from the designer, so without a file the tenth place is 0
            // and any positive score qualifies.
            if (this.iHighscore <= System.Convert.ToInt64(this.lbl10p.Text)) {
                this.pictRestart.Enabled = true;
                this.pictRestart.Image = Images.imgRestart;
                this.pictBack.Enabled = true;
                this.pictBack.Image = Images.imgBack;

                this.ShowPanel(this.pnlList, this.pnlName);
            } else {
                this.ShowPanel(this.pnlName, this.pnlList);

                this.pictBack.Enabled = false;
                this.pictRestart.Enabled = false;
                this.pictBack.Image = Images.imgNone;
                this.pictRestart.Image = Images.imgNone;
            }
        }

        /// <summary>
        /// Exits the application only when neither back nor restart cleared the flag first.
        /// </summary>
        private void frmHighscore_Closed(object sender, System.EventArgs e) {
            if (this._fExitAppOnClose) {
                Application.Exit();
            }
        }

        #region helpers
        /// <summary>
        /// Streams the whole file. Playername and Username elements overwrite the text boxes
        /// wherever they appear, and each platz element whose level and difficulty attributes both
        /// match fills the label pair for its platz number. Rank numbers outside 1 to 10 are
        /// ignored, and if two entries share a rank the later one wins. Without a file the designer
        /// defaults stay: empty names and "0" points.
        /// </summary>
        private void LoadHighScore() {

            int iNr = 0;

            if (File.Exists(StartupPath + @"/highscore.xml")) {

                XmlTextReader r = new XmlTextReader(StartupPath + @"/highscore.xml");

                while (r.Read()) {
                    r.MoveToElement();

                    if (r.Name == "Playername") {
                        this.txtName.Text = r.ReadElementContentAsString();
                    }
                    if (r.Name == "Username") {
                        this.txtUsername.Text = r.ReadElementContentAsString();
                    }
                    // Only entries of the current level and difficulty pair are displayed; all
                    // other pairs stay in the file and are copied through by savPosition.
                    if (r.Name == "platz" && r.AttributeCount > 0 && r.GetAttribute("level") == this.sLevel && r.GetAttribute("difficulty") == this.sDiff) {
                        iNr = System.Convert.ToInt32(r.GetAttribute("platz"));

                        if (iNr == 1) {
                            this.lbl1.Text = r.GetAttribute("name");
                            this.lbl1p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 2) {
                            this.lbl2.Text = r.GetAttribute("name");
                            this.lbl2p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 3) {
                            this.lbl3.Text = r.GetAttribute("name");
                            this.lbl3p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 4) {
                            this.lbl4.Text = r.GetAttribute("name");
                            this.lbl4p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 5) {
                            this.lbl5.Text = r.GetAttribute("name");
                            this.lbl5p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 6) {
                            this.lbl6.Text = r.GetAttribute("name");
                            this.lbl6p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 7) {
                            this.lbl7.Text = r.GetAttribute("name");
                            this.lbl7p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 8) {
                            this.lbl8.Text = r.GetAttribute("name");
                            this.lbl8p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 9) {
                            this.lbl9.Text = r.GetAttribute("name");
                            this.lbl9p.Text = r.GetAttribute("punkte");
                        } else if (iNr == 10) {
                            this.lbl10.Text = r.GetAttribute("name");
                            this.lbl10p.Text = r.GetAttribute("punkte");
                        }
                    }
                }

                r.Close();

            }
        }

        /// <summary>
        /// Finds the highest rank whose points the new score strictly exceeds, moves that rank and
        /// every rank below it down one place, dropping the old tenth, and writes txtName and the
        /// score into the freed slot. Example: with ranks 500, 400, 300, a score of 350 fails the
        /// tests at ranks 1 and 2 and passes at rank 3, so the old third place becomes fourth. It
        /// returns false on a tie with the tenth place or lower. Label text that is not a number
        /// makes Convert.ToInt64 throw.
        /// </summary>
        private bool chkPosition() {

            if (this.iHighscore > System.Convert.ToInt64(this.lbl1p.Text)) {
                // Neuer Platz 1
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                // Copies run from the bottom up, so each label is read before it is overwritten.
                this.lbl9p.Text = this.lbl8p.Text;
                this.lbl8p.Text = this.lbl7p.Text;
                this.lbl7p.Text = this.lbl6p.Text;
                this.lbl6p.Text = this.lbl5p.Text;
                this.lbl5p.Text = this.lbl4p.Text;
                this.lbl4p.Text = this.lbl3p.Text;
                this.lbl3p.Text = this.lbl2p.Text;
                this.lbl2p.Text = this.lbl1p.Text;

                // Names shift in the same bottom-up order as the points, so each name stays paired
                // with its score.
                this.lbl10.Text = this.lbl9.Text;
                this.lbl9.Text = this.lbl8.Text;
                this.lbl8.Text = this.lbl7.Text;
                this.lbl7.Text = this.lbl6.Text;
                this.lbl6.Text = this.lbl5.Text;
                this.lbl5.Text = this.lbl4.Text;
                this.lbl4.Text = this.lbl3.Text;
                this.lbl3.Text = this.lbl2.Text;
                this.lbl2.Text = this.lbl1.Text;

                this.lbl1.Text = this.txtName.Text;
                this.lbl1p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            if (this.iHighscore > System.Convert.ToInt64(this.lbl2p.Text)) {
                // Neuer Platz 2
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                this.lbl9p.Text = this.lbl8p.Text;
                this.lbl8p.Text = this.lbl7p.Text;
                this.lbl7p.Text = this.lbl6p.Text;
                this.lbl6p.Text = this.lbl5p.Text;
                this.lbl5p.Text = this.lbl4p.Text;
                this.lbl4p.Text = this.lbl3p.Text;
                this.lbl3p.Text = this.lbl2p.Text;

                this.lbl10.Text = this.lbl9.Text;
                this.lbl9.Text = this.lbl8.Text;
                this.lbl8.Text = this.lbl7.Text;
                this.lbl7.Text = this.lbl6.Text;
                this.lbl6.Text = this.lbl5.Text;
                this.lbl5.Text = this.lbl4.Text;
                this.lbl4.Text = this.lbl3.Text;
                this.lbl3.Text = this.lbl2.Text;

                this.lbl2.Text = this.txtName.Text;
                this.lbl2p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            if (this.iHighscore > System.Convert.ToInt64(this.lbl3p.Text)) {
                // Neuer Platz 3
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                this.lbl9p.Text = this.lbl8p.Text;
                this.lbl8p.Text = this.lbl7p.Text;
                this.lbl7p.Text = this.lbl6p.Text;
                this.lbl6p.Text = this.lbl5p.Text;
                this.lbl5p.Text = this.lbl4p.Text;
                this.lbl4p.Text = this.lbl3p.Text;

                this.lbl10.Text = this.lbl9.Text;
                this.lbl9.Text = this.lbl8.Text;
                this.lbl8.Text = this.lbl7.Text;
                this.lbl7.Text = this.lbl6.Text;
                this.lbl6.Text = this.lbl5.Text;
                this.lbl5.Text = this.lbl4.Text;
                this.lbl4.Text = this.lbl3.Text;

                this.lbl3.Text = this.txtName.Text;
                this.lbl3p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            if (this.iHighscore > System.Convert.ToInt64(this.lbl4p.Text)) {
                // Neuer Platz 4
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                this.lbl9p.Text = this.lbl8p.Text;
                this.lbl8p.Text = this.lbl7p.Text;
                this.lbl7p.Text = this.lbl6p.Text;
                this.lbl6p.Text = this.lbl5p.Text;
                this.lbl5p.Text = this.lbl4p.Text;

                this.lbl10.Text = this.lbl9.Text;
                this.lbl9.Text = this.lbl8.Text;
                this.lbl8.Text = this.lbl7.Text;
                this.lbl7.Text = this.lbl6.Text;
                this.lbl6.Text = this.lbl5.Text;
                this.lbl5.Text = this.lbl4.Text;

                this.lbl4.Text = this.txtName.Text;
                this.lbl4p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            if (this.iHighscore > System.Convert.ToInt64(this.lbl5p.Text)) {
                // Neuer Platz 5
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                this.lbl9p.Text = this.lbl8p.Text;
                this.lbl8p.Text = this.lbl7p.Text;
                this.lbl7p.Text = this.lbl6p.Text;
                this.lbl6p.Text = this.lbl5p.Text;

                this.lbl10.Text = this.lbl9.Text;
                this.lbl9.Text = this.lbl8.Text;
                this.lbl8.Text = this.lbl7.Text;
                this.lbl7.Text = this.lbl6.Text;
                this.lbl6.Text = this.lbl5.Text;

                this.lbl5.Text = this.txtName.Text;
                this.lbl5p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            if (this.iHighscore > System.Convert.ToInt64(this.lbl6p.Text)) {
                // Neuer Platz 6
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                this.lbl9p.Text = this.lbl8p.Text;
                this.lbl8p.Text = this.lbl7p.Text;
                this.lbl7p.Text = this.lbl6p.Text;

                this.lbl10.Text = this.lbl9.Text;
                this.lbl9.Text = this.lbl8.Text;
                this.lbl8.Text = this.lbl7.Text;
                this.lbl7.Text = this.lbl6.Text;

                this.lbl6.Text = this.txtName.Text;
                this.lbl6p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            if (this.iHighscore > System.Convert.ToInt64(this.lbl7p.Text)) {
                // Neuer Platz 7
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                this.lbl9p.Text = this.lbl8p.Text;
                this.lbl8p.Text = this.lbl7p.Text;

                this.lbl10.Text = this.lbl9.Text;
                this.lbl9.Text = this.lbl8.Text;
                this.lbl8.Text = this.lbl7.Text;

                this.lbl7.Text = this.txtName.Text;
                this.lbl7p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            if (this.iHighscore > System.Convert.ToInt64(this.lbl8p.Text)) {
                // Neuer Platz 8
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                this.lbl9p.Text = this.lbl8p.Text;

                this.lbl10.Text = this.lbl9.Text;
                this.lbl9.Text = this.lbl8.Text;

                this.lbl8.Text = this.txtName.Text;
                this.lbl8p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            if (this.iHighscore > System.Convert.ToInt64(this.lbl9p.Text)) {
                // Neuer Platz 9
                // -> alle runterschieben

                this.lbl10p.Text = this.lbl9p.Text;
                this.lbl10.Text = this.lbl9.Text;

                this.lbl9.Text = this.txtName.Text;
                this.lbl9p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            // Nothing needs to shift for the last place; the old tenth entry is simply replaced.
            if (this.iHighscore > System.Convert.ToInt64(this.lbl10p.Text)) {
                // Neuer Platz 10

                this.lbl10.Text = this.txtName.Text;
                this.lbl10p.Text = System.Convert.ToString(this.iHighscore);

                return true;
            }

            return false;
        }

        /// <summary>
        /// Writes highscore_new.xml and then swaps it in for highscore.xml. The file holds a
        /// Highscore root with Playername, an optional Username, up to ten platz entries for the
        /// current level and difficulty taken from the labels, and then every platz entry of other
        /// pairs copied from the old file. Entries of the current pair from the old file are not
        /// copied, because the labels already hold the merged ranking.
        /// </summary>
        private void savPosition() {

            this.sName[0] = this.lbl1.Text;
            this.sName[1] = this.lbl2.Text;
            this.sName[2] = this.lbl3.Text;
            this.sName[3] = this.lbl4.Text;
            this.sName[4] = this.lbl5.Text;
            this.sName[5] = this.lbl6.Text;
            this.sName[6] = this.lbl7.Text;
            this.sName[7] = this.lbl8.Text;
            this.sName[8] = this.lbl9.Text;
            this.sName[9] = this.lbl10.Text;

            this.iPunkte[0] = this.lbl1p.Text;
            this.iPunkte[1] = this.lbl2p.Text;
            this.iPunkte[2] = this.lbl3p.Text;
            this.iPunkte[3] = this.lbl4p.Text;
            this.iPunkte[4] = this.lbl5p.Text;
            this.iPunkte[5] = this.lbl6p.Text;
            this.iPunkte[6] = this.lbl7p.Text;
            this.iPunkte[7] = this.lbl8p.Text;
            this.iPunkte[8] = this.lbl9p.Text;
            this.iPunkte[9] = this.lbl10p.Text;

            XmlWriterSettings settings = new XmlWriterSettings();
            settings.Indent = true;
            settings.IndentChars = "   ";

            using (XmlWriter w = XmlWriter.Create(StartupPath + @"/highscore_new.xml", settings)) {
                w.WriteStartElement("Highscore");

                w.WriteElementString("Playername", this.txtName.Text);
                if (this.txtUsername.Text.Length > 0) {
                    w.WriteElementString("Username", this.txtUsername.Text);
                }

                for (int i = 1; i <= 10; i++) {
                    // Ranks with an empty name are not written, so on the next load those labels
                    // keep their designer defaults.
                    if (this.sName[i - 1] != "") {
                        w.WriteStartElement("platz");
                        w.WriteAttributeString("name", this.sName[i - 1]);
                        w.WriteAttributeString("platz", System.Convert.ToString(i));
                        w.WriteAttributeString("level", this.sLevel);
                        w.WriteAttributeString("difficulty", this.sDiff);
                        w.WriteAttributeString("punkte", this.iPunkte[i - 1]);
                        w.WriteEndElement();
                    }
                }

                // and copy all other entries
                string sTmpLevel = "";
                string sTmpDiff = "";
                string sTmpName = "";
                string sTmpPosi = "";
                string sTmpPkte = "";

                // The old file is read while the new one is open for writing; they are different
                // files, so this works.
                if (File.Exists(StartupPath + @"/highscore.xml")) {

                    XmlTextReader r = new XmlTextReader(StartupPath + @"/highscore.xml");

                    while (r.Read()) {
                        r.MoveToElement();

                        if (r.Name == "platz" && r.AttributeCount > 0) {
                            sTmpLevel = r.GetAttribute("level");
                            sTmpDiff = r.GetAttribute("difficulty");

                            sTmpName = r.GetAttribute("name");
                            sTmpPosi = r.GetAttribute("platz");
                            sTmpPkte = r.GetAttribute("punkte");

                            // Skips entries of the current pair, which were just written from the
                            // labels.
                            if (sTmpLevel != this.sLevel || sTmpDiff != this.sDiff) {
                                // Only entries with none of the five attributes empty are copied
                                // through.
                                if (sTmpLevel != "" && sTmpDiff != "" && sTmpName != "" && sTmpPosi != "" && sTmpPkte != "") {
                                    w.WriteStartElement("platz");
                                    w.WriteAttributeString("name", sTmpName);
                                    w.WriteAttributeString("platz", sTmpPosi);
                                    w.WriteAttributeString("level", sTmpLevel);
                                    w.WriteAttributeString("difficulty", sTmpDiff);
                                    w.WriteAttributeString("punkte", sTmpPkte);
                                    w.WriteEndElement();
                                }
                            }
                        }
                    }

                    r.Close();

                }

                w.WriteEndElement();

                w.Flush();
                w.Close();
            }

            // The swap happens after the using block, so the new file is already complete and
            // closed before the old one is deleted.
            if (File.Exists(StartupPath + @"/highscore.xml")) {
                File.Delete(StartupPath + @"/highscore.xml");
            }
            if (File.Exists(StartupPath + @"/highscore_new.xml")) {
                File.Move(StartupPath + @"/highscore_new.xml", StartupPath + @"/highscore.xml");
            }
        }

        #endregion

        #region events
        private void frmHighscore_Load(object sender, System.EventArgs e) {
            this.WindowState = FormWindowState.Maximized;
            this.Text = "Caver - Highscore";
            this.Visible = true;
        }

        #endregion

        #region hacking
        /// <summary>
        /// Convert.ToInt32 rounds to the nearest integer with ties to even, so 4.4 becomes 4
        /// (Medium) and 2.5 becomes 2 (Easy). Any other result, including 0, 5 or 10, falls back to
        /// Medium.
        /// </summary>
        private string FormatDiff(double v) {
            switch (System.Convert.ToInt32(v)) {
                case 2:
                    return "Easy";
                case 4:
                    return "Medium";
                case 6:
                    return "Hard";
                case 8:
                    return "Expert";
            }
            return "Medium";
        }

        /// <summary>
        /// Builds a text of "key:value" lines, encrypts it, posts it and shows the reply. It runs
        /// on the UI thread from the timer tick, so the form stays blocked until PostSubmit
        /// returns. The image it leaves on pictProceed2 is the state that pictProceed2_Click
        /// branches on.
        /// </summary>
        private void StartPost() {
            string submitUrl = "http://caver.syvarel.example/submit.php";

            string hashString = "";
            Bitmap img = null;
            string sNr = "";
            Color[] HashC = new Color[4];
            string HashS = "";

            // Walks the level's numbered images 001 to 999 and stops at the first missing file.
            // Example: i=7 gives "007", i=42 gives "042" and i=120 gives "120".
            for (int i = 1; i < 1000; i++) {
                if (i > 99) {
                    sNr = System.Convert.ToString(i);
                } else if (i > 9 && i < 100) {
                    sNr = "0" + System.Convert.ToString(i);
                } else if (i < 10) {
                    sNr = "00" + System.Convert.ToString(i);
                }

                if (!File.Exists(StartupPath + @"/gfx/" + this.sLevel + @"/" + sNr + @".png")) {
                    break;
                } else {

                    // Only one bitmap is held at a time; the previous one is disposed before the
                    // next loads, and the last one after the loop.
                    if (img != null) {
                        img.Dispose();
                    }

                    img = new Bitmap(StartupPath + @"/gfx/" + this.sLevel + @"/" + sNr + @".png");

                    // GetPixel throws if a coordinate lies outside the image, so every level image
                    // must be at least 321 by 401 pixels.
                    HashC[0] = img.GetPixel(80, 100);
                    HashC[1] = img.GetPixel(160, 200);
                    HashC[2] = img.GetPixel(240, 300);
                    HashC[3] = img.GetPixel(320, 400);

                    HashS = "";
                    for (int j = 0; j < 4; j++) {
                        HashS += String.Format("{0},{1},{2};", HashC[j].R, HashC[j].G, HashC[j].B);
                    }

                    // Each image adds "NNN_" plus four "R,G,B;" groups and a trailing "-", for
                    // example "001_r,g,b;r,g,b;r,g,b;r,g,b;-".
                    hashString += sNr + "_" + HashS + "-";
                }
            }
            if (img != null) {
                img.Dispose();
            }

            // Values are inserted as they are; each line ends in CRLF.
            string PostData = "level:" + this.sLevel + "\r\n";
            PostData += "hash:" + hashString + "\r\n";
            PostData += "user:" + this.txtUsername.Text + "\r\n";
            PostData += "pass:" + this.txtPassword.Text + "\r\n";
            PostData += "diff:" + this.sDiff + "\r\n";
            PostData += "score:" + this.lblScore.Text + "\r\n";
            PostData += "version:" + this.StartMother.myVersion + "\r\n";

            // The encrypted text is URL-encoded by PostSubmit before it is sent.
            string PostData2 = GInvaders.Crypto.encrypt3des(PostData, KeySeed);

            this.lblStatus.Text = "Status: sending data to server...";
            string response = this.PostSubmit(PostData2, submitUrl);

            // Strips the status prefixes only for display; the raw response is still tested below.
            this.txtResponse.Text = "Server response:\r\n\r\n" + response.Replace("ERROR: ", "").Replace("SUCCESS: ", "");

            // The error strings built by PostSubmit start with "ERROR:", so connection failures
            // also land in this branch.
            if (response == "" || !response.StartsWith("SUCCESS")) {
                // error
                this.lblStatus.Text = "An error occured! Try again?";

                // pictProceed2_Click compares the image by reference with Images.imgRetry, so this
                // assignment is what switches the button into retry mode.
                this.pictProceed2.Image = Images.imgRetry;
                this.pictProceed2.Enabled = true;
                this.pictProceed2.Visible = true;
            } else {
                // success
                this.lblStatus.Text = "Data submitted";

                this.pictProceed2.Image = Images.imgProceed;
                this.pictProceed2.Enabled = true;
            }
        }

        /// <summary>
        /// Sends the body "s=" plus the URL-encoded data as a form post and returns the response
        /// body. Exceptions from creating, sending or awaiting the request show a message box and
        /// are returned as a string starting with "ERROR: " rather than being thrown; reading the
        /// response stream lies outside the try block.
        /// </summary>
        private string PostSubmit(string PostData, string URL) {
            // build post encoded
            StringBuilder sb = new StringBuilder();
            sb.Append("s");
            sb.Append("=");
            sb.Append(HttpUtility.UrlEncode(PostData));
            PostData = "" + sb;


            string responseText = "";
            HttpWebResponse HttpWResponse = null;

            Uri uri = new Uri(URL);
            HttpWebRequest HttpWReq = null;

            try {
                HttpWReq = (HttpWebRequest) WebRequest.Create(uri);
                // Encoding of data
                HttpWReq.Method = "POST";
                HttpWReq.KeepAlive = false;
                HttpWReq.AllowWriteStreamBuffering = true;
                HttpWReq.SendChunked = true;
                HttpWReq.ContentType = "application/x-www-form-urlencoded";
                // UrlEncode output is ASCII, so the character count matches the UTF-8 byte count
                // written below.
                HttpWReq.ContentLength = PostData.Length;

                // write post data in stream
                using (Stream requestStream = HttpWReq.GetRequestStream()) {
                    UTF8Encoding utf8Encoding = new UTF8Encoding();
                    byte[] data = utf8Encoding.GetBytes(PostData);
                    requestStream.Write(data, 0, data.Length);
                }
                HttpWResponse = (HttpWebResponse) HttpWReq.GetResponse();
            } catch (WebException we) {
                MessageBox.Show("Couldn't connect to server! Are you online?");
                string strResult = "ERROR: Connection failed!\r\n\r\n" + we.Message;

                // ProtocolError means the server answered with an HTTP error status, so
                // we.Response holds that status and must be closed here.
                if (we.Status == WebExceptionStatus.ProtocolError) {
                    strResult += "\r\n\r\nStatus Code: " + ((HttpWebResponse) we.Response).StatusCode;
                    strResult += "\r\n\r\nStatus Description: " + ((HttpWebResponse) we.Response).StatusDescription;
                    we.Response.Close();
                }
                return strResult;
            }
            catch (Exception ex) {
                MessageBox.Show("Fehler:");
                return "ERROR: " + ex.Message;
            }

            // read HTML answer
            using (Stream st = HttpWResponse.GetResponseStream()) {
                using (StreamReader stIn = new System.IO.StreamReader(st, Encoding.UTF8)) {
                    responseText = stIn.ReadToEnd();
                }
            }
            // close http connection
            HttpWResponse.Close();

            return responseText;
        }
        #endregion

        #region others
        private void btnProceed2_Click(object sender, System.EventArgs e) {
        }

        /// <summary>
        /// All panels overlap on the form; the designer bounds are placeholders that this replaces
        /// with fixed bounds before showing one panel and hiding another.
        /// </summary>
        private void ShowPanel(Panel pnl2show, Panel pnl2hide) {

            pnl2show.Top = 3;
            pnl2show.Left = 3;
            pnl2show.Width = 468;
            pnl2show.Height = 576;
            pnl2show.Visible = true;

            pnl2hide.Visible = false;
        }
        #endregion

        #region crude
        /// <summary>
        /// Disables itself first so StartPost runs once for each enabling; deferring the post to a
        /// tick gives the message loop a turn after the panel switch.
        /// </summary>
        private void tmrStartPost_Tick(object sender, System.EventArgs e) {
            this.tmrStartPost.Enabled = false;
            this.StartPost();
        }

        /// <summary>
        /// Both exit flags are cleared before either form closes, so neither Closed handler exits
        /// the application; the start form refreshes its preview and comes back.
        /// </summary>
        private void pictBack_Click(object sender, System.EventArgs e) {
            this._fExitAppOnClose = false;
            this.MainMother._fExitAppOnClose = false;
            this.MainMother.Close();
            this.StartMother.UpdatePreview();
            this.StartMother.Show();
            this.Close();
        }

        /// <summary>
        /// Same shutdown order as back, but the start form restarts the game instead of refreshing
        /// its preview.
        /// </summary>
        private void pictRestart_Click(object sender, System.EventArgs e) {
            this._fExitAppOnClose = false;
            this.MainMother._fExitAppOnClose = false;
            this.MainMother.Close();
            this.StartMother.Show();
            this.StartMother.RestartGame();
            this.Close();
        }

        /// <summary>
        /// sip is the on-screen input panel; it opens while any of the three text boxes has focus.
        /// </summary>
        private void txtName_GotFocus(object sender, System.EventArgs e) {
            this.sip.Enabled = true;
        }
        private void txtName_LostFocus(object sender, System.EventArgs e) {
            this.sip.Enabled = false;
        }
        private void txtPassword_GotFocus(object sender, System.EventArgs e) {
            this.sip.Enabled = true;
        }
        private void txtPassword_LostFocus(object sender, System.EventArgs e) {
            this.sip.Enabled = false;
        }
        private void txtUsername_GotFocus(object sender, System.EventArgs e) {
            this.sip.Enabled = true;
        }
        private void txtUsername_LostFocus(object sender, System.EventArgs e) {
            this.sip.Enabled = false;
        }

        private void pictSIP_Click(object sender, System.EventArgs e) {
            if (this.sip.Enabled) {
                this.sip.Enabled = false;
            } else {
                this.sip.Enabled = true;
            }
        }

        /// <summary>
        /// A name is required before the credential panel is shown, because the later save stores
        /// it as the rank name.
        /// </summary>
        private void pictSubmit_Click(object sender, System.EventArgs e) {
            if (this.txtName.Text.Length > 0) {
                this.ShowPanel(this.pnlSubmit, this.pnlName);
            } else {
                MessageBox.Show("Please enter a name!");
            }
        }

        // skip
        private void pictProceed_Click(object sender, System.EventArgs e) {
            // Saves locally without posting. chkPosition must run before savPosition, because
            // savPosition reads the ranking back out of the labels.
            if (this.txtName.Text != "") {
                this.chkPosition();
                this.savPosition();

                this.ShowPanel(this.pnlList, this.pnlName);

                this.pictBack.Enabled = true;
                this.pictRestart.Enabled = true;
                this.pictBack.Image = Images.imgBack;
                this.pictRestart.Image = Images.imgRestart;
            } else {
                MessageBox.Show("Please enter a name!");
            }
        }

        private void pictCancel_Click(object sender, System.EventArgs e) {
            this.ShowPanel(this.pnlName, this.pnlSubmit);
        }

        /// <summary>
        /// Both fields must be filled. They are stored on the start form so MyMother can prefill
        /// them next time, then the timer starts the post.
        /// </summary>
        private void pictSubmit2_Click(object sender, System.EventArgs e) {
            if (txtUsername.Text.Length < 1 || txtPassword.Text.Length < 1) {
                MessageBox.Show("Please enter your registration data!");
            } else {
                this.StartMother.OnlinePass = this.txtPassword.Text;
                this.StartMother.OnlineUser = this.txtUsername.Text;

                this.ShowPanel(this.pnlSubmit2, this.pnlSubmit);
                this.tmrStartPost.Enabled = true;
            }
        }

        /// <summary>
        /// The image reference acts as state. The retry branch resets the image to imgProceed only
        /// after the first test has run, so a single click never triggers both branches. On retry
        /// the credential panel returns and the player has to submit again.
        /// </summary>
        private void pictProceed2_Click(object sender, System.EventArgs e) {
            if (this.pictProceed2.Image == Images.imgProceed) {
                this.chkPosition();
                this.savPosition();

                this.ShowPanel(this.pnlList, this.pnlSubmit2);

                this.pictBack.Enabled = true;
                this.pictRestart.Enabled = true;
                this.pictBack.Image = Images.imgBack;
                this.pictRestart.Image = Images.imgRestart;
                this.pictCancelRetry.Visible = false;
            }
            if (this.pictProceed2.Image == Images.imgRetry) {
                this.ShowPanel(this.pnlSubmit, this.pnlSubmit2);

                this.lblStatus.Text = "Status: generating hash...";
                this.txtResponse.Text = "Waiting for server response...";

                this.pictProceed2.Enabled = false;
                this.pictProceed2.Image = Images.imgProceed;
                this.pictCancelRetry.Visible = false;
            }
        }

        private void pictCancelRetry_Click(object sender, System.EventArgs e) {
            this.ShowPanel(this.pnlName, this.pnlSubmit2);
        }
        #endregion
        #endregion

        #region IDE generated
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Panel pnlName;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label lblScore;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.TextBox txtName;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Panel pnlSubmit;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.TextBox txtPassword;
        private System.Windows.Forms.TextBox txtUsername;
        private System.Windows.Forms.Label lblHl;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        /// <summary>
        /// lblN holds the name and lblNp the point text of rank N; these labels are the only
        /// in-memory store of the ranking.
        /// </summary>
        private System.Windows.Forms.Label lbl1;
        private System.Windows.Forms.Label lbl1p;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label lbl2;
        private System.Windows.Forms.Label lbl2p;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lbl3;
        private System.Windows.Forms.Label lbl3p;
        private System.Windows.Forms.Label lbl4;
        private System.Windows.Forms.Label lbl4p;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label lbl5;
        private System.Windows.Forms.Label lbl5p;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label lbl6;
        private System.Windows.Forms.Label lbl6p;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label lbl7;
        private System.Windows.Forms.Label lbl7p;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label lbl8;
        private System.Windows.Forms.Label lbl8p;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label lbl9;
        private System.Windows.Forms.Label lbl9p;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label lbl10;
        private System.Windows.Forms.Label lbl10p;
        private System.Windows.Forms.Label lblDiff;
        private System.Windows.Forms.Panel pnlList;
        private System.Windows.Forms.Panel pnlSubmit2;
        private System.Windows.Forms.Label lblStatus;
        private System.Windows.Forms.TextBox txtResponse;
        /// <summary>
        /// Enabled by pictSubmit2_Click; its tick launches the post.
        /// </summary>
        private System.Windows.Forms.Timer tmrStartPost;
        private System.Windows.Forms.PictureBox pictBack;
        private System.Windows.Forms.PictureBox pictRestart;
        /// <summary>
        /// Soft input panel of Windows CE, toggled by the focus handlers and pictSIP.
        /// </summary>
        private Microsoft.WindowsCE.Forms.InputPanel sip;
        private System.Windows.Forms.PictureBox pictSIP;
        private System.Windows.Forms.PictureBox pictSubmit;
        private System.Windows.Forms.PictureBox pictProceed;
        private System.Windows.Forms.PictureBox pictSubmit2;
        private System.Windows.Forms.PictureBox pictCancel;
        /// <summary>
        /// Its current image doubles as the success or retry state set by StartPost.
        /// </summary>
        private System.Windows.Forms.PictureBox pictProceed2;
        private System.Windows.Forms.PictureBox pictCancelRetry;

        protected override void Dispose( bool disposing ) {
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout; the panel bounds set here are replaced by ShowPanel, and pictProceed2
        /// gets its image from the constructor.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmHighscore));
            this.pnlName = new System.Windows.Forms.Panel();
            this.pictProceed = new System.Windows.Forms.PictureBox();
            this.pictSubmit = new System.Windows.Forms.PictureBox();
            this.label13 = new System.Windows.Forms.Label();
            this.lblScore = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.txtName = new System.Windows.Forms.TextBox();
            this.label11 = new System.Windows.Forms.Label();
            this.pnlSubmit = new System.Windows.Forms.Panel();
            this.pictSubmit2 = new System.Windows.Forms.PictureBox();
            this.pictCancel = new System.Windows.Forms.PictureBox();
            this.label17 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.txtPassword = new System.Windows.Forms.TextBox();
            this.txtUsername = new System.Windows.Forms.TextBox();
            this.label14 = new System.Windows.Forms.Label();
            this.lblHl = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lbl1 = new System.Windows.Forms.Label();
            this.lbl1p = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.lbl2 = new System.Windows.Forms.Label();
            this.lbl2p = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lbl3 = new System.Windows.Forms.Label();
            this.lbl3p = new System.Windows.Forms.Label();
            this.lbl4 = new System.Windows.Forms.Label();
            this.lbl4p = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lbl5 = new System.Windows.Forms.Label();
            this.lbl5p = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.lbl6 = new System.Windows.Forms.Label();
            this.lbl6p = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.lbl7 = new System.Windows.Forms.Label();
            this.lbl7p = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.lbl8 = new System.Windows.Forms.Label();
            this.lbl8p = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.lbl9 = new System.Windows.Forms.Label();
            this.lbl9p = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.lbl10 = new System.Windows.Forms.Label();
            this.lbl10p = new System.Windows.Forms.Label();
            this.lblDiff = new System.Windows.Forms.Label();
            this.pnlList = new System.Windows.Forms.Panel();
            this.pnlSubmit2 = new System.Windows.Forms.Panel();
            this.pictProceed2 = new System.Windows.Forms.PictureBox();
            this.pictCancelRetry = new System.Windows.Forms.PictureBox();
            this.txtResponse = new System.Windows.Forms.TextBox();
            this.lblStatus = new System.Windows.Forms.Label();
            this.tmrStartPost = new System.Windows.Forms.Timer();
            this.pictBack = new System.Windows.Forms.PictureBox();
            this.pictRestart = new System.Windows.Forms.PictureBox();
            this.sip = new Microsoft.WindowsCE.Forms.InputPanel();
            this.pictSIP = new System.Windows.Forms.PictureBox();
            this.pnlName.SuspendLayout();
            this.pnlSubmit.SuspendLayout();
            this.pnlList.SuspendLayout();
            this.pnlSubmit2.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlName
            // 
            this.pnlName.Controls.Add(this.pictProceed);
            this.pnlName.Controls.Add(this.pictSubmit);
            this.pnlName.Controls.Add(this.label13);
            this.pnlName.Controls.Add(this.lblScore);
            this.pnlName.Controls.Add(this.label12);
            this.pnlName.Controls.Add(this.txtName);
            this.pnlName.Controls.Add(this.label11);
            this.pnlName.Location = new System.Drawing.Point(59, 170);
            this.pnlName.Name = "pnlName";
            this.pnlName.Size = new System.Drawing.Size(173, 94);
            // 
            // pictProceed
            // 
            this.pictProceed.Image = ((System.Drawing.Image) (resources.GetObject("pictProceed.Image")));
            this.pictProceed.Location = new System.Drawing.Point(135, 107);
            this.pictProceed.Name = "pictProceed";
            this.pictProceed.Size = new System.Drawing.Size(76, 28);
            this.pictProceed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictProceed.Click += new System.EventHandler(this.pictProceed_Click);
            // 
            // pictSubmit
            // 
            this.pictSubmit.Image = ((System.Drawing.Image) (resources.GetObject("pictSubmit.Image")));
            this.pictSubmit.Location = new System.Drawing.Point(25, 107);
            this.pictSubmit.Name = "pictSubmit";
            this.pictSubmit.Size = new System.Drawing.Size(76, 28);
            this.pictSubmit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictSubmit.Click += new System.EventHandler(this.pictSubmit_Click);
            // 
            // label13
            // 
            this.label13.Location = new System.Drawing.Point(5, 168);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(222, 116);
            this.label13.Text = resources.GetString("label13.Text");
            // 
            // lblScore
            // 
            this.lblScore.Font = new System.Drawing.Font("Tahoma", 14F, System.Drawing.FontStyle.Bold);
            this.lblScore.Location = new System.Drawing.Point(5, 38);
            this.lblScore.Name = "lblScore";
            this.lblScore.Size = new System.Drawing.Size(224, 23);
            this.lblScore.Text = "50000";
            this.lblScore.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label12
            // 
            this.label12.Font = new System.Drawing.Font("Tahoma", 24F, System.Drawing.FontStyle.Bold);
            this.label12.Location = new System.Drawing.Point(3, 0);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(227, 35);
            this.label12.Text = "Your score:";
            this.label12.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // txtName
            // 
            this.txtName.Location = new System.Drawing.Point(25, 83);
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(186, 21);
            this.txtName.TabIndex = 1;
            this.txtName.Text = "Player";
            this.txtName.GotFocus += new System.EventHandler(this.txtName_GotFocus);
            this.txtName.LostFocus += new System.EventHandler(this.txtName_LostFocus);
            // 
            // label11
            // 
            this.label11.Location = new System.Drawing.Point(9, 64);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(202, 16);
            this.label11.Text = "Please enter your name:";
            // 
            // pnlSubmit
            // 
            this.pnlSubmit.Controls.Add(this.pictSubmit2);
            this.pnlSubmit.Controls.Add(this.pictCancel);
            this.pnlSubmit.Controls.Add(this.label17);
            this.pnlSubmit.Controls.Add(this.label16);
            this.pnlSubmit.Controls.Add(this.label15);
            this.pnlSubmit.Controls.Add(this.txtPassword);
            this.pnlSubmit.Controls.Add(this.txtUsername);
            this.pnlSubmit.Controls.Add(this.label14);
            this.pnlSubmit.Location = new System.Drawing.Point(3, 4);
            this.pnlSubmit.Name = "pnlSubmit";
            this.pnlSubmit.Size = new System.Drawing.Size(229, 279);
            this.pnlSubmit.Visible = false;
            // 
            // pictSubmit2
            // 
            this.pictSubmit2.Image = ((System.Drawing.Image) (resources.GetObject("pictSubmit2.Image")));
            this.pictSubmit2.Location = new System.Drawing.Point(150, 243);
            this.pictSubmit2.Name = "pictSubmit2";
            this.pictSubmit2.Size = new System.Drawing.Size(76, 28);
            this.pictSubmit2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictSubmit2.Click += new System.EventHandler(this.pictSubmit2_Click);
            // 
            // pictCancel
            // 
            this.pictCancel.Image = ((System.Drawing.Image) (resources.GetObject("pictCancel.Image")));
            this.pictCancel.Location = new System.Drawing.Point(11, 243);
            this.pictCancel.Name = "pictCancel";
            this.pictCancel.Size = new System.Drawing.Size(76, 28);
            this.pictCancel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictCancel.Click += new System.EventHandler(this.pictCancel_Click);
            // 
            // label17
            // 
            this.label17.Location = new System.Drawing.Point(9, 135);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(215, 99);
            this.label17.Text = "Visit\r\n\r\nhttp://www.syvarel.example\r\n\r\nto register for free or get a new password if yo" +
                "u forgot yours.";
            // 
            // label16
            // 
            this.label16.Location = new System.Drawing.Point(9, 95);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(73, 18);
            this.label16.Text = "password:";
            // 
            // label15
            // 
            this.label15.Location = new System.Drawing.Point(9, 67);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(73, 18);
            this.label15.Text = "username:";
            // 
            // txtPassword
            // 
            this.txtPassword.Location = new System.Drawing.Point(85, 92);
            this.txtPassword.Name = "txtPassword";
            this.txtPassword.PasswordChar = '*';
            this.txtPassword.Size = new System.Drawing.Size(140, 21);
            this.txtPassword.TabIndex = 1;
            this.txtPassword.GotFocus += new System.EventHandler(this.txtPassword_GotFocus);
            this.txtPassword.LostFocus += new System.EventHandler(this.txtPassword_LostFocus);
            // 
            // txtUsername
            // 
            this.txtUsername.Location = new System.Drawing.Point(85, 65);
            this.txtUsername.Name = "txtUsername";
            this.txtUsername.Size = new System.Drawing.Size(140, 21);
            this.txtUsername.TabIndex = 1;
            this.txtUsername.GotFocus += new System.EventHandler(this.txtUsername_GotFocus);
            this.txtUsername.LostFocus += new System.EventHandler(this.txtUsername_LostFocus);
            // 
            // label14
            // 
            this.label14.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label14.Location = new System.Drawing.Point(7, 16);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(219, 32);
            this.label14.Text = "Please submit your username and password:";
            // 
            // lblHl
            // 
            this.lblHl.Font = new System.Drawing.Font("Tahoma", 11F, System.Drawing.FontStyle.Bold);
            this.lblHl.Location = new System.Drawing.Point(9, 12);
            this.lblHl.Name = "lblHl";
            this.lblHl.Size = new System.Drawing.Size(222, 23);
            this.lblHl.Text = "Highscore - Level 1";
            this.lblHl.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(9, 58);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(19, 14);
            this.label1.Text = "1.";
            // 
            // label2
            // 
            this.label2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label2.Location = new System.Drawing.Point(9, 76);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(19, 14);
            this.label2.Text = "2.";
            // 
            // lbl1
            // 
            this.lbl1.Location = new System.Drawing.Point(34, 58);
            this.lbl1.Name = "lbl1";
            this.lbl1.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl1p
            // 
            this.lbl1p.Location = new System.Drawing.Point(183, 58);
            this.lbl1p.Name = "lbl1p";
            this.lbl1p.Size = new System.Drawing.Size(48, 14);
            this.lbl1p.Text = "0";
            this.lbl1p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // label3
            // 
            this.label3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label3.Location = new System.Drawing.Point(9, 94);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(19, 14);
            this.label3.Text = "3.";
            // 
            // lbl2
            // 
            this.lbl2.Location = new System.Drawing.Point(34, 76);
            this.lbl2.Name = "lbl2";
            this.lbl2.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl2p
            // 
            this.lbl2p.Location = new System.Drawing.Point(183, 76);
            this.lbl2p.Name = "lbl2p";
            this.lbl2p.Size = new System.Drawing.Size(48, 14);
            this.lbl2p.Text = "0";
            this.lbl2p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // label4
            // 
            this.label4.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label4.Location = new System.Drawing.Point(9, 112);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(19, 14);
            this.label4.Text = "4.";
            // 
            // lbl3
            // 
            this.lbl3.Location = new System.Drawing.Point(34, 94);
            this.lbl3.Name = "lbl3";
            this.lbl3.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl3p
            // 
            this.lbl3p.Location = new System.Drawing.Point(183, 94);
            this.lbl3p.Name = "lbl3p";
            this.lbl3p.Size = new System.Drawing.Size(48, 14);
            this.lbl3p.Text = "0";
            this.lbl3p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lbl4
            // 
            this.lbl4.Location = new System.Drawing.Point(34, 112);
            this.lbl4.Name = "lbl4";
            this.lbl4.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl4p
            // 
            this.lbl4p.Location = new System.Drawing.Point(183, 112);
            this.lbl4p.Name = "lbl4p";
            this.lbl4p.Size = new System.Drawing.Size(48, 14);
            this.lbl4p.Text = "0";
            this.lbl4p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // label5
            // 
            this.label5.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label5.Location = new System.Drawing.Point(9, 130);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(19, 14);
            this.label5.Text = "5.";
            // 
            // lbl5
            // 
            this.lbl5.Location = new System.Drawing.Point(34, 130);
            this.lbl5.Name = "lbl5";
            this.lbl5.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl5p
            // 
            this.lbl5p.Location = new System.Drawing.Point(183, 130);
            this.lbl5p.Name = "lbl5p";
            this.lbl5p.Size = new System.Drawing.Size(48, 14);
            this.lbl5p.Text = "0";
            this.lbl5p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // label6
            // 
            this.label6.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label6.Location = new System.Drawing.Point(9, 148);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(19, 14);
            this.label6.Text = "6.";
            // 
            // lbl6
            // 
            this.lbl6.Location = new System.Drawing.Point(34, 148);
            this.lbl6.Name = "lbl6";
            this.lbl6.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl6p
            // 
            this.lbl6p.Location = new System.Drawing.Point(183, 148);
            this.lbl6p.Name = "lbl6p";
            this.lbl6p.Size = new System.Drawing.Size(48, 14);
            this.lbl6p.Text = "0";
            this.lbl6p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // label7
            // 
            this.label7.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label7.Location = new System.Drawing.Point(9, 166);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(19, 14);
            this.label7.Text = "7.";
            // 
            // lbl7
            // 
            this.lbl7.Location = new System.Drawing.Point(34, 166);
            this.lbl7.Name = "lbl7";
            this.lbl7.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl7p
            // 
            this.lbl7p.Location = new System.Drawing.Point(183, 166);
            this.lbl7p.Name = "lbl7p";
            this.lbl7p.Size = new System.Drawing.Size(48, 14);
            this.lbl7p.Text = "0";
            this.lbl7p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // label8
            // 
            this.label8.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label8.Location = new System.Drawing.Point(9, 184);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(19, 14);
            this.label8.Text = "8.";
            // 
            // lbl8
            // 
            this.lbl8.Location = new System.Drawing.Point(34, 184);
            this.lbl8.Name = "lbl8";
            this.lbl8.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl8p
            // 
            this.lbl8p.Location = new System.Drawing.Point(183, 184);
            this.lbl8p.Name = "lbl8p";
            this.lbl8p.Size = new System.Drawing.Size(48, 14);
            this.lbl8p.Text = "0";
            this.lbl8p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // label9
            // 
            this.label9.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label9.Location = new System.Drawing.Point(9, 202);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(19, 14);
            this.label9.Text = "9.";
            // 
            // lbl9
            // 
            this.lbl9.Location = new System.Drawing.Point(34, 202);
            this.lbl9.Name = "lbl9";
            this.lbl9.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl9p
            // 
            this.lbl9p.Location = new System.Drawing.Point(183, 202);
            this.lbl9p.Name = "lbl9p";
            this.lbl9p.Size = new System.Drawing.Size(48, 14);
            this.lbl9p.Text = "0";
            this.lbl9p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // label10
            // 
            this.label10.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label10.Location = new System.Drawing.Point(2, 220);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(27, 14);
            this.label10.Text = "10.";
            // 
            // lbl10
            // 
            this.lbl10.Location = new System.Drawing.Point(34, 220);
            this.lbl10.Name = "lbl10";
            this.lbl10.Size = new System.Drawing.Size(141, 15);
            // 
            // lbl10p
            // 
            this.lbl10p.Location = new System.Drawing.Point(182, 220);
            this.lbl10p.Name = "lbl10p";
            this.lbl10p.Size = new System.Drawing.Size(49, 14);
            this.lbl10p.Text = "0";
            this.lbl10p.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblDiff
            // 
            this.lblDiff.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Italic);
            this.lblDiff.Location = new System.Drawing.Point(4, 33);
            this.lblDiff.Name = "lblDiff";
            this.lblDiff.Size = new System.Drawing.Size(224, 15);
            this.lblDiff.Text = "Difficulty: Expert";
            this.lblDiff.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // pnlList
            // 
            this.pnlList.Controls.Add(this.lblDiff);
            this.pnlList.Controls.Add(this.lbl10p);
            this.pnlList.Controls.Add(this.lbl10);
            this.pnlList.Controls.Add(this.label10);
            this.pnlList.Controls.Add(this.lbl9p);
            this.pnlList.Controls.Add(this.lbl9);
            this.pnlList.Controls.Add(this.label9);
            this.pnlList.Controls.Add(this.lbl8p);
            this.pnlList.Controls.Add(this.lbl8);
            this.pnlList.Controls.Add(this.label8);
            this.pnlList.Controls.Add(this.lbl7p);
            this.pnlList.Controls.Add(this.lbl7);
            this.pnlList.Controls.Add(this.label7);
            this.pnlList.Controls.Add(this.lbl6p);
            this.pnlList.Controls.Add(this.lbl6);
            this.pnlList.Controls.Add(this.label6);
            this.pnlList.Controls.Add(this.lbl5p);
            this.pnlList.Controls.Add(this.lbl5);
            this.pnlList.Controls.Add(this.label5);
            this.pnlList.Controls.Add(this.lbl4p);
            this.pnlList.Controls.Add(this.lbl4);
            this.pnlList.Controls.Add(this.lbl3p);
            this.pnlList.Controls.Add(this.lbl3);
            this.pnlList.Controls.Add(this.label4);
            this.pnlList.Controls.Add(this.lbl2p);
            this.pnlList.Controls.Add(this.lbl2);
            this.pnlList.Controls.Add(this.label3);
            this.pnlList.Controls.Add(this.lbl1p);
            this.pnlList.Controls.Add(this.lbl1);
            this.pnlList.Controls.Add(this.label2);
            this.pnlList.Controls.Add(this.label1);
            this.pnlList.Controls.Add(this.lblHl);
            this.pnlList.Location = new System.Drawing.Point(110, 17);
            this.pnlList.Name = "pnlList";
            this.pnlList.Size = new System.Drawing.Size(74, 90);
            this.pnlList.Visible = false;
            // 
            // pnlSubmit2
            // 
            this.pnlSubmit2.Controls.Add(this.pictProceed2);
            this.pnlSubmit2.Controls.Add(this.pictCancelRetry);
            this.pnlSubmit2.Controls.Add(this.txtResponse);
            this.pnlSubmit2.Controls.Add(this.lblStatus);
            this.pnlSubmit2.Location = new System.Drawing.Point(144, 4);
            this.pnlSubmit2.Name = "pnlSubmit2";
            this.pnlSubmit2.Size = new System.Drawing.Size(101, 140);
            this.pnlSubmit2.Visible = false;
            // 
            // pictProceed2
            // 
            this.pictProceed2.Location = new System.Drawing.Point(146, 251);
            this.pictProceed2.Name = "pictProceed2";
            this.pictProceed2.Size = new System.Drawing.Size(76, 28);
            this.pictProceed2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictProceed2.Click += new System.EventHandler(this.pictProceed2_Click);
            // 
            // pictCancelRetry
            // 
            this.pictCancelRetry.Image = ((System.Drawing.Image) (resources.GetObject("pictCancelRetry.Image")));
            this.pictCancelRetry.Location = new System.Drawing.Point(6, 251);
            this.pictCancelRetry.Name = "pictCancelRetry";
            this.pictCancelRetry.Size = new System.Drawing.Size(76, 28);
            this.pictCancelRetry.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictCancelRetry.Click += new System.EventHandler(this.pictCancelRetry_Click);
            // 
            // txtResponse
            // 
            this.txtResponse.Location = new System.Drawing.Point(6, 35);
            this.txtResponse.Multiline = true;
            this.txtResponse.Name = "txtResponse";
            this.txtResponse.ReadOnly = true;
            this.txtResponse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtResponse.Size = new System.Drawing.Size(218, 211);
            this.txtResponse.TabIndex = 3;
            this.txtResponse.Text = "Waiting for server response...";
            // 
            // lblStatus
            // 
            this.lblStatus.Location = new System.Drawing.Point(7, 14);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(215, 19);
            this.lblStatus.Text = "Status: generating hash...";
            // 
            // tmrStartPost
            // 
            this.tmrStartPost.Tick += new System.EventHandler(this.tmrStartPost_Tick);
            // 
            // pictBack
            // 
            this.pictBack.Location = new System.Drawing.Point(0, 294);
            this.pictBack.Name = "pictBack";
            this.pictBack.Size = new System.Drawing.Size(120, 26);
            this.pictBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictBack.Click += new System.EventHandler(this.pictBack_Click);
            // 
            // pictRestart
            // 
            this.pictRestart.Location = new System.Drawing.Point(120, 294);
            this.pictRestart.Name = "pictRestart";
            this.pictRestart.Size = new System.Drawing.Size(120, 26);
            this.pictRestart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictRestart.Click += new System.EventHandler(this.pictRestart_Click);
            // 
            // pictSIP
            // 
            this.pictSIP.Image = ((System.Drawing.Image) (resources.GetObject("pictSIP.Image")));
            this.pictSIP.Location = new System.Drawing.Point(110, 294);
            this.pictSIP.Name = "pictSIP";
            this.pictSIP.Size = new System.Drawing.Size(20, 26);
            this.pictSIP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictSIP.Click += new System.EventHandler(this.pictSIP_Click);
            // 
            // frmHighscore
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.Black;
            this.ClientSize = new System.Drawing.Size(240, 320);
            this.Controls.Add(this.pnlSubmit);
            this.Controls.Add(this.pnlSubmit2);
            this.Controls.Add(this.pnlName);
            this.Controls.Add(this.pictSIP);
            this.Controls.Add(this.pictRestart);
            this.Controls.Add(this.pictBack);
            this.Controls.Add(this.pnlList);
            this.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.Location = new System.Drawing.Point(0, 0);
            this.Name = "frmHighscore";
            this.Text = "Caver - Highscore";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Load += new System.EventHandler(this.frmHighscore_Load);
            this.Closed += new System.EventHandler(this.frmHighscore_Closed);
            this.pnlName.ResumeLayout(false);
            this.pnlSubmit.ResumeLayout(false);
            this.pnlList.ResumeLayout(false);
            this.pnlSubmit2.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
