/*
 * Options dialog that shows the current Settings in its controls and writes any changes back.
 * MyMother must be called before the form is used: it stores the start form and loads Settings
 * into the controls, and OK later reads calibration values from that start form. OK maps the
 * chosen difficulty to a MaxShots and AlienShield pair, copies sound and fire mode, saves
 * settings.xml in the program's folder and hides the form. Cancel only hides it, so the form can
 * be shown again without being rebuilt. The sensitivity and debug controls are shown and applied
 * only when Settings.Debug is set.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Microsoft.WindowsCE.Forms;

namespace GInvaders
{
	/// <summary>
	/// Summary description for frmOptions.
	/// </summary>
	public class frmOptions : System.Windows.Forms.Form
	{
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.MenuItem mnuCancel;
		private System.Windows.Forms.MenuItem mnuOK;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ComboBox cmbDiff;
		private System.Windows.Forms.Panel pnlDebug;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TrackBar trkSensitivity;
		private System.Windows.Forms.Label txtSensitivity;
		private System.Windows.Forms.CheckBox chkSound;
		private System.Windows.Forms.CheckBox chkShowDebugInfo;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.ComboBox cmbFireWith;
		private System.Windows.Forms.Label label4;

		/// <summary>
		/// Null until MyMother is called; SaveOptions reads CalX, CalY and CalZ through it, so
		/// pressing OK before then throws a NullReferenceException.
		/// </summary>
		private frmStart StartMother;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmOptions));
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.mnuCancel = new System.Windows.Forms.MenuItem();
			this.mnuOK = new System.Windows.Forms.MenuItem();
			this.label1 = new System.Windows.Forms.Label();
			this.cmbDiff = new System.Windows.Forms.ComboBox();
			this.pnlDebug = new System.Windows.Forms.Panel();
			this.chkShowDebugInfo = new System.Windows.Forms.CheckBox();
			this.txtSensitivity = new System.Windows.Forms.Label();
			this.trkSensitivity = new System.Windows.Forms.TrackBar();
			this.label2 = new System.Windows.Forms.Label();
			this.chkSound = new System.Windows.Forms.CheckBox();
			this.label3 = new System.Windows.Forms.Label();
			this.cmbFireWith = new System.Windows.Forms.ComboBox();
			this.label4 = new System.Windows.Forms.Label();
			this.pnlDebug.SuspendLayout();
			this.SuspendLayout();
			// 
			// mainMenu1
			// 
			this.mainMenu1.MenuItems.Add(this.mnuCancel);
			this.mainMenu1.MenuItems.Add(this.mnuOK);
			// 
			// mnuCancel
			// 
			this.mnuCancel.Text = "Cancel";
			this.mnuCancel.Click += new System.EventHandler(this.mnuCancel_Click);
			// 
			// mnuOK
			// 
			this.mnuOK.Text = "OK";
			this.mnuOK.Click += new System.EventHandler(this.mnuOK_Click);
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
			this.cmbDiff.Size = new System.Drawing.Size(189, 22);
			this.cmbDiff.TabIndex = 1;
			// 
			// pnlDebug
			// 
			this.pnlDebug.Controls.Add(this.chkShowDebugInfo);
			this.pnlDebug.Controls.Add(this.txtSensitivity);
			this.pnlDebug.Controls.Add(this.trkSensitivity);
			this.pnlDebug.Controls.Add(this.label2);
			this.pnlDebug.Location = new System.Drawing.Point(196, 239);
			this.pnlDebug.Name = "pnlDebug";
			this.pnlDebug.Size = new System.Drawing.Size(33, 26);
			this.pnlDebug.Visible = false;
			// 
			// chkShowDebugInfo
			// 
			this.chkShowDebugInfo.Location = new System.Drawing.Point(3, 71);
			this.chkShowDebugInfo.Name = "chkShowDebugInfo";
			this.chkShowDebugInfo.Size = new System.Drawing.Size(196, 19);
			this.chkShowDebugInfo.TabIndex = 3;
			this.chkShowDebugInfo.Text = "Show debug information";
			// 
			// txtSensitivity
			// 
			this.txtSensitivity.Location = new System.Drawing.Point(78, 58);
			this.txtSensitivity.Name = "txtSensitivity";
			this.txtSensitivity.Size = new System.Drawing.Size(47, 23);
			this.txtSensitivity.Text = "300";
			this.txtSensitivity.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// trkSensitivity
			// 
			this.trkSensitivity.LargeChange = 1;
			this.trkSensitivity.Location = new System.Drawing.Point(0, 20);
			this.trkSensitivity.Maximum = 300;
			this.trkSensitivity.Minimum = 10;
			this.trkSensitivity.Name = "trkSensitivity";
			this.trkSensitivity.Size = new System.Drawing.Size(210, 35);
			this.trkSensitivity.TabIndex = 1;
			this.trkSensitivity.Value = 10;
			this.trkSensitivity.ValueChanged += new System.EventHandler(this.trkSensitivity_ValueChanged);
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(0, 0);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(199, 17);
			this.label2.Text = "Tilt sensor sensitivity: (default 130)";
			// 
			// chkSound
			// 
			this.chkSound.Location = new System.Drawing.Point(18, 63);
			this.chkSound.Name = "chkSound";
			this.chkSound.Size = new System.Drawing.Size(100, 20);
			this.chkSound.TabIndex = 3;
			this.chkSound.Text = "Play sound";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(18, 97);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(60, 17);
			this.label3.Text = "Fire with:";
			// 
			// cmbFireWith
			// 
			this.cmbFireWith.Items.Add("Scroll wheel");
			this.cmbFireWith.Items.Add("D-Pad up/down");
			this.cmbFireWith.Items.Add("Software buttons");
			this.cmbFireWith.Location = new System.Drawing.Point(39, 117);
			this.cmbFireWith.Name = "cmbFireWith";
			this.cmbFireWith.Size = new System.Drawing.Size(189, 22);
			this.cmbFireWith.TabIndex = 7;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(18, 145);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(209, 120);
			this.label4.Text = resources.GetString("label4.Text");
			// 
			// frmOptions
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(240, 268);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.cmbFireWith);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.chkSound);
			this.Controls.Add(this.pnlDebug);
			this.Controls.Add(this.cmbDiff);
			this.Controls.Add(this.label1);
			this.Menu = this.mainMenu1;
			this.Name = "frmOptions";
			this.Text = "G-Invaders - Options";
			this.pnlDebug.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

#region "Folder Selection"
		/// <summary>
		/// Directory of the assembly file that called this getter; here that is SaveOptions in the
		/// game's own assembly, so settings.xml is written next to the game.
		/// </summary>
		public static String StartupPath
		{
			get
			{
				return Path.GetDirectoryName(Assembly.GetCallingAssembly().Location);
			}
		}
#endregion
		public frmOptions()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		public void MyMother(frmStart frm)
		{
			//Set the mother
			StartMother = frm;

			//Show Settings
			switch(Settings.AlienShield){
				case 1:
					cmbDiff.SelectedItem = "easy";
					break;
				case 2:
					cmbDiff.SelectedItem = "medium";
					break;
				case 3:
					cmbDiff.SelectedItem = "hard";
					break;
				case 4:
					cmbDiff.SelectedItem = "expert";
					break;
				default:
					cmbDiff.SelectedItem = "medium";
					break;
			}

			// Used directly as the list index, so a FireMode outside 0 to 2 throws
			// ArgumentOutOfRangeException.
			cmbFireWith.SelectedIndex = Settings.FireMode;

			chkSound.Checked = Settings.PlaySound;

			// The track bar accepts only 10 to 300, so the sensitivity must lie in that range.
			trkSensitivity.Value = Variables.Sensitivity;

			//Debug
			if(Settings.Debug)
			{
				chkShowDebugInfo.Checked = Settings.DebugShowInfo;
				pnlDebug.Visible = true;
			}
		}

		private void mnuCancel_Click(object sender, System.EventArgs e)
		{
			//Cancel dialog
			this.Hide();
		}

		private void mnuOK_Click(object sender, System.EventArgs e)
		{
			//Set new settings
			if(cmbDiff.Text=="easy"){
				Settings.MaxShots=12;
				Settings.AlienShield=1;
			}
			if(cmbDiff.Text=="medium"){
				Settings.MaxShots=10;
				Settings.AlienShield=2;
			}
			if(cmbDiff.Text=="hard"){
				Settings.MaxShots=7;
				Settings.AlienShield=3;
			}
			if(cmbDiff.Text=="expert"){
				Settings.MaxShots=5;
				Settings.AlienShield=4;
			}

			Settings.PlaySound = chkSound.Checked;
			// SelectedIndex is -1 when nothing is selected, and that value would be stored as is.
			Settings.FireMode = cmbFireWith.SelectedIndex;

			SaveOptions();

			//Debug
			if(Settings.Debug)
			{
				// Sensitivity and debug display change only in debug mode, and neither is written
				// by SaveOptions.
				Variables.Sensitivity = trkSensitivity.Value;
				Settings.DebugShowInfo = chkShowDebugInfo.Checked;
			}

			//Hide dialog
			this.Hide();
		}

		/// <summary>
		/// Writes an Options root with six elements, option1 to option6, each holding a value as
		/// text and a name attribute; sound, for example, becomes an option5 element named sound
		/// with the text on or off. Difficulty is stored as the combo box text, not as the
		/// AlienShield number, and the calibration values come from the start form. Any existing
		/// file is overwritten.
		/// </summary>
		private void SaveOptions()
		{
			XmlDocument xDoc = new XmlDocument();
			XmlNode xNode;

			//Write Header
			xNode = xDoc.CreateElement("Options");
			xDoc.AppendChild(xNode);

			//---
			xNode.AppendChild(xDoc.CreateElement("option1")).InnerText = cmbDiff.Text;
			// Each element name occurs once under the root, so SelectSingleNode finds the element
			// just appended.
			xNode.SelectSingleNode("option1").Attributes.Append(xDoc.CreateAttribute("name")).InnerText = "difficulty";
			xNode.AppendChild(xDoc.CreateElement("option2")).InnerText = Convert.ToString(StartMother.CalX);
			xNode.SelectSingleNode("option2").Attributes.Append(xDoc.CreateAttribute("name")).InnerText = "calx";
			xNode.AppendChild(xDoc.CreateElement("option3")).InnerText = Convert.ToString(StartMother.CalY);
			xNode.SelectSingleNode("option3").Attributes.Append(xDoc.CreateAttribute("name")).InnerText = "caly";
			xNode.AppendChild(xDoc.CreateElement("option4")).InnerText = Convert.ToString(StartMother.CalZ);
			xNode.SelectSingleNode("option4").Attributes.Append(xDoc.CreateAttribute("name")).InnerText = "calz";
			string tmp = "off";
			if(chkSound.Checked) tmp="on";
			xNode.AppendChild(xDoc.CreateElement("option5")).InnerText = tmp;
			xNode.SelectSingleNode("option5").Attributes.Append(xDoc.CreateAttribute("name")).InnerText = "sound";
			tmp = cmbFireWith.SelectedIndex.ToString();
			xNode.AppendChild(xDoc.CreateElement("option6")).InnerText = tmp;
			xNode.SelectSingleNode("option6").Attributes.Append(xDoc.CreateAttribute("name")).InnerText = "firemode";

			xDoc.Save(StartupPath + "/settings.xml");
		}

		/// <summary>
		/// Keeps the label in step with the track bar, which has no value display of its own.
		/// </summary>
		private void trkSensitivity_ValueChanged(object sender, System.EventArgs e)
		{
			txtSensitivity.Text = Convert.ToString(trkSensitivity.Value);
		}
	}
}
