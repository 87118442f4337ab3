/*
 * Shows a difficulty picker and saves the chosen settings. MyMother must run before anything else:
 * it stores the owning frmStart, rescales the controls by that form's ratios, and preselects the
 * entry that matches its scrolling velocity. OK turns the selection back into a velocity on
 * frmStart, writes the difficulty and frmStart's CalX, CalY and CalZ to settings.xml in the
 * startup directory, and then hides the form. Back hides the form without changing or saving
 * anything.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;
using System.Reflection;
using System.Xml;
using Microsoft.WindowsCE.Forms;

namespace Caver
{
    public class frmOptions : Form
    {
        public static string StartupPath
        {
            get
            {
                // Gives the folder of the assembly that called this getter, found from that
                // assembly's file location.
                return Path.GetDirectoryName(Assembly.GetCallingAssembly().Location);
            }
        }
        public frmOptions()
        {
            InitializeComponent();

            pictBack.Image = Images.imgBack;
            pictOK.Image = Images.imgOK;
        }

        /// <summary>
        /// Stays null until MyMother runs, so SaveOptions and pictOK_Click need MyMother to be
        /// called first.
        /// </summary>
        private frmStart StartMother;
        public void MyMother(frmStart frm)
        {
            this.StartMother = frm;
            Functions.ResizeAll(this, StartMother.FRatioX, StartMother.FRatioY);

            // Convert.ToInt32 rounds to the nearest integer, so 3.6 becomes 4 and selects
            // "medium". Any value other than 2, 4, 6 or 8 also shows "medium".
            switch (Convert.ToInt32(StartMother.myScrollingVelocity))
            {
                case 2: cmbDiff.SelectedItem = "easy";
                    break;
                case 4: cmbDiff.SelectedItem = "medium";
                    break;
                case 6: cmbDiff.SelectedItem = "hard";
                    break;
                case 8: cmbDiff.SelectedItem = "expert";
                    break;
                default: cmbDiff.SelectedItem = "medium";
                    break;
            }
        }

        /// <summary>
        /// Writes the Options root with four children, option1 to option4, each holding a name
        /// attribute and the value as text, for example option1 name="difficulty" with the text
        /// medium.
        /// </summary>
        internal void SaveOptions()
        {
            XmlDocument doc = new XmlDocument();
            XmlNode root = doc.CreateElement("Options");
            doc.AppendChild(root);

            XmlNode difficultyNode = doc.CreateElement("option1");

            difficultyNode.InnerText = cmbDiff.Text;
            root.AppendChild(difficultyNode);
            XmlAttribute difficultyName = doc.CreateAttribute("name");
            difficultyName.InnerText = "difficulty";
            // The attribute is added only after the node is appended, so SelectSingleNode can find
            // it as a child of root.
            root.SelectSingleNode("option1").Attributes.Append(difficultyName);

            XmlNode calxNode = doc.CreateElement("option2");
            calxNode.InnerText = Convert.ToString(StartMother.CalX);
            root.AppendChild(calxNode);
            XmlAttribute calxName = doc.CreateAttribute("name");
            calxName.InnerText = "calx";
            root.SelectSingleNode("option2").Attributes.Append(calxName);

            XmlNode calyNode = doc.CreateElement("option3");
            calyNode.InnerText = Convert.ToString(StartMother.CalY);
            root.AppendChild(calyNode);
            XmlAttribute calyName = doc.CreateAttribute("name");
            calyName.InnerText = "caly";
            root.SelectSingleNode("option3").Attributes.Append(calyName);

            XmlNode calzNode = doc.CreateElement("option4");
            calzNode.InnerText = Convert.ToString(StartMother.CalZ);
            root.AppendChild(calzNode);
            XmlAttribute calzName = doc.CreateAttribute("name");
            calzName.InnerText = "calz";
            root.SelectSingleNode("option4").Attributes.Append(calzName);

            // Save replaces any settings.xml already in that folder.
            doc.Save(StartupPath + @"/settings.xml");
        }

        /// <summary>
        /// If the text matches none of the four levels, the velocity keeps its old value, but the
        /// text is still saved.
        /// </summary>
        private void pictOK_Click(object sender, EventArgs e)
        {
            if (cmbDiff.Text == "easy")
            {
                StartMother.myScrollingVelocity = 2.00;
            }
            if (cmbDiff.Text == "medium")
            {
                StartMother.myScrollingVelocity = 4.00;
            }
            if (cmbDiff.Text == "hard")
            {
                StartMother.myScrollingVelocity = 6.00;
            }
            if (cmbDiff.Text == "expert")
            {
                StartMother.myScrollingVelocity = 8.00;
            }
            SaveOptions();
            Hide();
        }

        /// <summary>
        /// Hiding rather than closing keeps this instance alive so it can be shown again.
        /// </summary>
        private void pictBack_Click(object sender, EventArgs e)
        {
            Hide();
        }

        #region clears
        private IContainer components;
        private Label label1;
        private ComboBox cmbDiff;
        private PictureBox pictOK;
        private PictureBox pictBack;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.cmbDiff = new System.Windows.Forms.ComboBox();
            this.pictOK = new System.Windows.Forms.PictureBox();
            this.pictBack = new System.Windows.Forms.PictureBox();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(18, 16);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(62, 18);
            this.label1.Text = "Difficulty:";
            // 
            // cmbDiff
            // 
            this.cmbDiff.Items.Add("easy");
            this.cmbDiff.Items.Add("medium");
            this.cmbDiff.Items.Add("hard");
            this.cmbDiff.Items.Add("expert");
            this.cmbDiff.Location = new System.Drawing.Point(39, 35);
            this.cmbDiff.Name = "cmbDiff";
            this.cmbDiff.Size = new System.Drawing.Size(163, 22);
            this.cmbDiff.TabIndex = 1;
            // 
            // pictOK
            // 
            this.pictOK.Location = new System.Drawing.Point(120, 268);
            this.pictOK.Name = "pictOK";
            this.pictOK.Size = new System.Drawing.Size(120, 26);
            this.pictOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictOK.Click += new System.EventHandler(this.pictOK_Click);
            // 
            // pictBack
            // 
            this.pictBack.Location = new System.Drawing.Point(0, 268);
            this.pictBack.Name = "pictBack";
            this.pictBack.Size = new System.Drawing.Size(120, 26);
            this.pictBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictBack.Click += new System.EventHandler(this.pictBack_Click);
            // 
            // frmOptions
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.Black;
            this.ClientSize = new System.Drawing.Size(240, 294);

            this.Controls.Add(this.pictBack);
            this.Controls.Add(this.pictOK);
            this.Controls.Add(this.cmbDiff);
            this.Controls.Add(this.label1);
            this.Name = "frmOptions";
            this.Text = "Caver - Options";
            this.ResumeLayout(false);
        }
        #endregion
    }
}
