namespace Nevron.UI.WinForm.Controls
{
    using System;
    using System.Drawing;
    using System.ComponentModel;
    using System.Windows.Forms;
    using System.Resources;

    using Nevron.UI;
    using Nevron.Utility;

    partial class NAboutBox
    {
        private System.Windows.Forms.Panel m_HeaderPanel;
        private NGroupBox m_GroupBox1;
        private NGroupBox m_GroupBox2;
        private System.Windows.Forms.ListView m_lvAssemblies;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private NButton m_btnOK;
        private System.Windows.Forms.PictureBox pictureBox1;
        public System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label m_lblBuild;
        private System.Windows.Forms.Label m_lblVersion;
        private System.Windows.Forms.Label m_lblLicense;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Panel panel3;

        // NOTE: Required by the Windows Form Designer 
        private System.ComponentModel.Container components = null;

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.m_HeaderPanel = new System.Windows.Forms.Panel();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.label1 = new System.Windows.Forms.Label();
            this.m_GroupBox1 = new Nevron.UI.WinForm.Controls.NGroupBox();
            this.m_lblLicense = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.m_lblBuild = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.m_lblVersion = new System.Windows.Forms.Label();
            this.m_GroupBox2 = new Nevron.UI.WinForm.Controls.NGroupBox();
            this.m_lvAssemblies = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.m_btnOK = new Nevron.UI.WinForm.Controls.NButton();
            this.label6 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.m_HeaderPanel.SuspendLayout();
            this.m_GroupBox1.SuspendLayout();
            this.m_GroupBox2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_HeaderPanel
            // 
            this.m_HeaderPanel.Controls.Add(this.pictureBox1);
            this.m_HeaderPanel.Controls.Add(this.label1);
            this.m_HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_HeaderPanel.Location = new System.Drawing.Point(0, 0);
            this.m_HeaderPanel.Name = "m_HeaderPanel";
            this.m_HeaderPanel.Size = new System.Drawing.Size(410, 120);
            this.m_HeaderPanel.TabIndex = 1;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pictureBox1.Location = new System.Drawing.Point(0, 88);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(410, 32);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.pictureBox1.TabIndex = 2;
            this.pictureBox1.TabStop = false;
            // 
            // label1
            // 
            this.label1.Dock = System.Windows.Forms.DockStyle.Top;
            this.label1.Font = new System.Drawing.Font("Trebuchet MS", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label1.Location = new System.Drawing.Point(0, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(410, 88);
            this.label1.TabIndex = 1;
            this.label1.Text = "App Name";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // m_GroupBox1
            // 
            this.m_GroupBox1.Controls.Add(this.m_lblLicense);
            this.m_GroupBox1.Controls.Add(this.label5);
            this.m_GroupBox1.Controls.Add(this.m_lblBuild);
            this.m_GroupBox1.Controls.Add(this.label4);
            this.m_GroupBox1.Controls.Add(this.label2);
            this.m_GroupBox1.Controls.Add(this.m_lblVersion);
            this.m_GroupBox1.ImageIndex = 0;
            this.m_GroupBox1.Location = new System.Drawing.Point(8, 8);
            this.m_GroupBox1.Name = "nGroupBox1";
            this.m_GroupBox1.Size = new System.Drawing.Size(392, 96);
            this.m_GroupBox1.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default;
            this.m_GroupBox1.TabIndex = 2;
            this.m_GroupBox1.TabStop = false;
            this.m_GroupBox1.Text = "Version Information";
            // 
            // m_lblLicense
            // 
            this.m_lblLicense.Location = new System.Drawing.Point(120, 64);
            this.m_lblLicense.Name = "m_lblLicense";
            this.m_lblLicense.Size = new System.Drawing.Size(248, 24);
            this.m_lblLicense.TabIndex = 6;
            this.m_lblLicense.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(16, 64);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(96, 24);
            this.label5.TabIndex = 7;
            this.label5.Text = "License:";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // m_lblBuild
            // 
            this.m_lblBuild.Location = new System.Drawing.Point(120, 40);
            this.m_lblBuild.Name = "m_lblBuild";
            this.m_lblBuild.Size = new System.Drawing.Size(248, 24);
            this.m_lblBuild.TabIndex = 4;
            this.m_lblBuild.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(16, 40);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(96, 24);
            this.label4.TabIndex = 5;
            this.label4.Text = "Build:";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(32, 16);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(80, 24);
            this.label2.TabIndex = 3;
            this.label2.Text = "Version:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // m_lblVersion
            // 
            this.m_lblVersion.Location = new System.Drawing.Point(120, 16);
            this.m_lblVersion.Name = "m_lblVersion";
            this.m_lblVersion.Size = new System.Drawing.Size(248, 24);
            this.m_lblVersion.TabIndex = 2;
            this.m_lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // m_GroupBox2
            // 
            this.m_GroupBox2.Controls.Add(this.m_lvAssemblies);
            this.m_GroupBox2.ImageIndex = 0;
            this.m_GroupBox2.Location = new System.Drawing.Point(8, 8);
            this.m_GroupBox2.Name = "nGroupBox2";
            this.m_GroupBox2.Size = new System.Drawing.Size(392, 128);
            this.m_GroupBox2.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default;
            this.m_GroupBox2.TabIndex = 3;
            this.m_GroupBox2.TabStop = false;
            this.m_GroupBox2.Text = "Assemblies";
            // 
            // m_lvAssemblies
            // 
            this.m_lvAssemblies.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lvAssemblies.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                                                                                              this.columnHeader1,
                                                                                              this.columnHeader2,
                                                                                              this.columnHeader3});
            this.m_lvAssemblies.FullRowSelect = true;
            this.m_lvAssemblies.GridLines = true;
            this.m_lvAssemblies.Location = new System.Drawing.Point(8, 28);
            this.m_lvAssemblies.Name = "m_lvAssemblies";
            this.m_lvAssemblies.Size = new System.Drawing.Size(376, 94);
            this.m_lvAssemblies.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.m_lvAssemblies.TabIndex = 0;
            this.m_lvAssemblies.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Name";
            this.columnHeader1.Width = 90;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Description";
            this.columnHeader2.Width = 163;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Version";
            this.columnHeader3.Width = 69;
            // 
            // m_btnOK
            // 
            this.m_btnOK.Location = new System.Drawing.Point(320, 80);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(80, 24);
            this.m_btnOK.TabIndex = 4;
            this.m_btnOK.Text = "OK";
            this.m_btnOK.Click += new System.EventHandler(this.m_btnOK_Click);
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(8, 72);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(288, 16);
            this.label6.TabIndex = 6;
            this.label6.Text = "Copyright © 1998-2006 Nevron LLC. All rights reserved.";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(8, 8);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(376, 64);
            this.label7.TabIndex = 7;
            this.label7.Text = "Warning: This computer program is protected by copyright law and international tr" +
                "eaties. Unauthorized reproduction or distribution of this program, or any portio" +
                "n of it, may result in severe and criminal penalties, and will be prosecuted to " +
                "the maximum extent possible under the law.";
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.label7);
            this.panel1.Controls.Add(this.label6);
            this.panel1.Controls.Add(this.m_btnOK);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 376);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(410, 110);
            this.panel1.TabIndex = 8;
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.m_GroupBox1);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(0, 120);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(410, 112);
            this.panel2.TabIndex = 9;
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.m_GroupBox2);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel3.Location = new System.Drawing.Point(0, 232);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(410, 144);
            this.panel3.TabIndex = 10;
            // 
            // NAboutBox
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 14);
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(410, 489);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.panel3);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.m_HeaderPanel);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "NAboutBox";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "About";
            this.m_HeaderPanel.ResumeLayout(false);
            this.m_GroupBox1.ResumeLayout(false);
            this.m_GroupBox2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
