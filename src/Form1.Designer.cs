namespace SunFlower
{
    partial class Form1
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.TextSysTime = new System.Windows.Forms.Label();
            this.TextDevTime = new System.Windows.Forms.Label();
            this.TextPos_y = new System.Windows.Forms.Label();
            this.TextPos_x = new System.Windows.Forms.Label();
            this.TextDolgota = new System.Windows.Forms.Label();
            this.TextShirota = new System.Windows.Forms.Label();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.reCalibrateToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reCalibrateXToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reCalibrateYToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reCalibrateXYToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.установкаToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.setTimeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.setCoordToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.updateToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.propertiesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.setCOMPortToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.вызовСправкиToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.abToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.labelDeviceTime = new System.Windows.Forms.Label();
            this.labelSysTime = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.labelZenith = new System.Windows.Forms.Label();
            this.labelAzimuth = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.labelgPascal = new System.Windows.Forms.Label();
            this.labelDolgota = new System.Windows.Forms.Label();
            this.labelShirota = new System.Windows.Forms.Label();
            this.TextCoord_h = new System.Windows.Forms.Label();
            this.bXreal = new System.Windows.Forms.Label();
            this.bYreal = new System.Windows.Forms.Label();
            this.helpProvider1 = new System.Windows.Forms.HelpProvider();
            this.statusStrip1.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // TextSysTime
            // 
            this.TextSysTime.AutoSize = true;
            this.TextSysTime.Location = new System.Drawing.Point(206, 32);
            this.TextSysTime.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.TextSysTime.Name = "TextSysTime";
            this.TextSysTime.Size = new System.Drawing.Size(35, 20);
            this.TextSysTime.TabIndex = 2;
            this.TextSysTime.Text = "N/A";
            this.TextSysTime.MouseCaptureChanged += new System.EventHandler(this.setTimeToolStripMenuItem_Click);
            // 
            // TextDevTime
            // 
            this.TextDevTime.AutoSize = true;
            this.TextDevTime.Location = new System.Drawing.Point(206, 69);
            this.TextDevTime.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.TextDevTime.Name = "TextDevTime";
            this.TextDevTime.Size = new System.Drawing.Size(35, 20);
            this.TextDevTime.TabIndex = 3;
            this.TextDevTime.Text = "N/A";
            this.TextDevTime.MouseCaptureChanged += new System.EventHandler(this.setTimeToolStripMenuItem_Click);
            // 
            // TextPos_y
            // 
            this.TextPos_y.AutoSize = true;
            this.TextPos_y.Location = new System.Drawing.Point(206, 65);
            this.TextPos_y.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.TextPos_y.Name = "TextPos_y";
            this.TextPos_y.Size = new System.Drawing.Size(35, 20);
            this.TextPos_y.TabIndex = 17;
            this.TextPos_y.Text = "N/A";
            // 
            // TextPos_x
            // 
            this.TextPos_x.AutoSize = true;
            this.TextPos_x.Location = new System.Drawing.Point(206, 31);
            this.TextPos_x.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.TextPos_x.Name = "TextPos_x";
            this.TextPos_x.Size = new System.Drawing.Size(35, 20);
            this.TextPos_x.TabIndex = 16;
            this.TextPos_x.Text = "N/A";
            // 
            // TextDolgota
            // 
            this.TextDolgota.AutoSize = true;
            this.TextDolgota.Location = new System.Drawing.Point(206, 69);
            this.TextDolgota.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.TextDolgota.Name = "TextDolgota";
            this.TextDolgota.Size = new System.Drawing.Size(35, 20);
            this.TextDolgota.TabIndex = 19;
            this.TextDolgota.Text = "N/A";
            // 
            // TextShirota
            // 
            this.TextShirota.AutoSize = true;
            this.TextShirota.Location = new System.Drawing.Point(206, 34);
            this.TextShirota.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.TextShirota.Name = "TextShirota";
            this.TextShirota.Size = new System.Drawing.Size(35, 20);
            this.TextShirota.TabIndex = 18;
            this.TextShirota.Text = "N/A";
            this.TextShirota.MouseCaptureChanged += new System.EventHandler(this.setCoordToolStripMenuItem_Click);
            // 
            // statusStrip1
            // 
            this.statusStrip1.ImageScalingSize = new System.Drawing.Size(24, 24);
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabel1});
            this.statusStrip1.Location = new System.Drawing.Point(0, 460);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Padding = new System.Windows.Forms.Padding(2, 0, 21, 0);
            this.statusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.statusStrip1.Size = new System.Drawing.Size(448, 32);
            this.statusStrip1.TabIndex = 20;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // toolStripStatusLabel1
            // 
            this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            this.toolStripStatusLabel1.Size = new System.Drawing.Size(24, 25);
            this.toolStripStatusLabel1.Text = "...";
            // 
            // menuStrip1
            // 
            this.menuStrip1.GripMargin = new System.Windows.Forms.Padding(2, 2, 0, 2);
            this.menuStrip1.ImageScalingSize = new System.Drawing.Size(24, 24);
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItem1,
            this.propertiesToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(448, 33);
            this.menuStrip1.TabIndex = 25;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator3,
            this.reCalibrateToolStripMenuItem,
            this.установкаToolStripMenuItem,
            this.toolStripSeparator2,
            this.updateToolStripMenuItem});
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(125, 29);
            this.toolStripMenuItem1.Text = "Управление";
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(310, 6);
            // 
            // reCalibrateToolStripMenuItem
            // 
            this.reCalibrateToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.reCalibrateXToolStripMenuItem,
            this.reCalibrateYToolStripMenuItem,
            this.reCalibrateXYToolStripMenuItem});
            this.reCalibrateToolStripMenuItem.Name = "reCalibrateToolStripMenuItem";
            this.reCalibrateToolStripMenuItem.Size = new System.Drawing.Size(313, 34);
            this.reCalibrateToolStripMenuItem.Text = "Поиск нулевой позиции";
            // 
            // reCalibrateXToolStripMenuItem
            // 
            this.reCalibrateXToolStripMenuItem.Name = "reCalibrateXToolStripMenuItem";
            this.reCalibrateXToolStripMenuItem.Size = new System.Drawing.Size(307, 34);
            this.reCalibrateXToolStripMenuItem.Text = "Азимут";
            this.reCalibrateXToolStripMenuItem.Click += new System.EventHandler(this.reCalibrateXToolStripMenuItem_Click);
            // 
            // reCalibrateYToolStripMenuItem
            // 
            this.reCalibrateYToolStripMenuItem.Name = "reCalibrateYToolStripMenuItem";
            this.reCalibrateYToolStripMenuItem.Size = new System.Drawing.Size(307, 34);
            this.reCalibrateYToolStripMenuItem.Text = "Зенит";
            this.reCalibrateYToolStripMenuItem.Click += new System.EventHandler(this.reCalibrateYToolStripMenuItem_Click);
            // 
            // reCalibrateXYToolStripMenuItem
            // 
            this.reCalibrateXYToolStripMenuItem.Name = "reCalibrateXYToolStripMenuItem";
            this.reCalibrateXYToolStripMenuItem.Size = new System.Drawing.Size(307, 34);
            this.reCalibrateXYToolStripMenuItem.Text = "По всем направлениям";
            this.reCalibrateXYToolStripMenuItem.Click += new System.EventHandler(this.reCalibrateXYToolStripMenuItem_Click);
            // 
            // установкаToolStripMenuItem
            // 
            this.установкаToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.setTimeToolStripMenuItem,
            this.setCoordToolStripMenuItem});
            this.установкаToolStripMenuItem.Name = "установкаToolStripMenuItem";
            this.установкаToolStripMenuItem.Size = new System.Drawing.Size(313, 34);
            this.установкаToolStripMenuItem.Text = "Установки";
            // 
            // setTimeToolStripMenuItem
            // 
            this.setTimeToolStripMenuItem.Name = "setTimeToolStripMenuItem";
            this.setTimeToolStripMenuItem.Size = new System.Drawing.Size(311, 34);
            this.setTimeToolStripMenuItem.Text = "Установить время";
            this.setTimeToolStripMenuItem.Click += new System.EventHandler(this.setTimeToolStripMenuItem_Click);
            // 
            // setCoordToolStripMenuItem
            // 
            this.setCoordToolStripMenuItem.Name = "setCoordToolStripMenuItem";
            this.setCoordToolStripMenuItem.Size = new System.Drawing.Size(311, 34);
            this.setCoordToolStripMenuItem.Text = "Установить координаты";
            this.setCoordToolStripMenuItem.Click += new System.EventHandler(this.setCoordToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(310, 6);
            // 
            // updateToolStripMenuItem
            // 
            this.updateToolStripMenuItem.Name = "updateToolStripMenuItem";
            this.updateToolStripMenuItem.Size = new System.Drawing.Size(313, 34);
            this.updateToolStripMenuItem.Text = "Обновить данные";
            this.updateToolStripMenuItem.Click += new System.EventHandler(this.updateToolStripMenuItem_Click);
            // 
            // propertiesToolStripMenuItem
            // 
            this.propertiesToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.setCOMPortToolStripMenuItem});
            this.propertiesToolStripMenuItem.Name = "propertiesToolStripMenuItem";
            this.propertiesToolStripMenuItem.Size = new System.Drawing.Size(87, 29);
            this.propertiesToolStripMenuItem.Text = "Сервис";
            // 
            // setCOMPortToolStripMenuItem
            // 
            this.setCOMPortToolStripMenuItem.Name = "setCOMPortToolStripMenuItem";
            this.setCOMPortToolStripMenuItem.Size = new System.Drawing.Size(262, 34);
            this.setCOMPortToolStripMenuItem.Text = "Параметры порта";
            this.setCOMPortToolStripMenuItem.Click += new System.EventHandler(this.COMPortToolStripMenuItem_Click);
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.вызовСправкиToolStripMenuItem,
            this.toolStripSeparator1,
            this.abToolStripMenuItem});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Size = new System.Drawing.Size(97, 29);
            this.helpToolStripMenuItem.Text = "Справка";
            // 
            // вызовСправкиToolStripMenuItem
            // 
            this.вызовСправкиToolStripMenuItem.Name = "вызовСправкиToolStripMenuItem";
            this.вызовСправкиToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1;
            this.вызовСправкиToolStripMenuItem.Size = new System.Drawing.Size(270, 34);
            this.вызовСправкиToolStripMenuItem.Text = "Вызов справки";
            this.вызовСправкиToolStripMenuItem.Click += new System.EventHandler(this.вызовСправкиToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(267, 6);
            // 
            // abToolStripMenuItem
            // 
            this.abToolStripMenuItem.Name = "abToolStripMenuItem";
            this.abToolStripMenuItem.Size = new System.Drawing.Size(270, 34);
            this.abToolStripMenuItem.Text = "О программе";
            this.abToolStripMenuItem.Click += new System.EventHandler(this.abToolStripMenuItem_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.SystemColors.Control;
            this.groupBox1.Controls.Add(this.labelDeviceTime);
            this.groupBox1.Controls.Add(this.labelSysTime);
            this.groupBox1.Controls.Add(this.TextDevTime);
            this.groupBox1.Controls.Add(this.TextSysTime);
            this.groupBox1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.groupBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.groupBox1.Location = new System.Drawing.Point(18, 54);
            this.groupBox1.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Padding = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.groupBox1.Size = new System.Drawing.Size(412, 109);
            this.groupBox1.TabIndex = 31;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Время (UTC)";
            this.groupBox1.MouseCaptureChanged += new System.EventHandler(this.setTimeToolStripMenuItem_Click);
            // 
            // labelDeviceTime
            // 
            this.labelDeviceTime.AutoSize = true;
            this.labelDeviceTime.Location = new System.Drawing.Point(14, 69);
            this.labelDeviceTime.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.labelDeviceTime.Name = "labelDeviceTime";
            this.labelDeviceTime.Size = new System.Drawing.Size(70, 20);
            this.labelDeviceTime.TabIndex = 6;
            this.labelDeviceTime.Text = "Прибор:";
            this.labelDeviceTime.MouseCaptureChanged += new System.EventHandler(this.setTimeToolStripMenuItem_Click);
            // 
            // labelSysTime
            // 
            this.labelSysTime.AutoSize = true;
            this.labelSysTime.Location = new System.Drawing.Point(14, 32);
            this.labelSysTime.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.labelSysTime.Name = "labelSysTime";
            this.labelSysTime.Size = new System.Drawing.Size(100, 20);
            this.labelSysTime.TabIndex = 4;
            this.labelSysTime.Text = "Компьютер:";
            this.labelSysTime.MouseCaptureChanged += new System.EventHandler(this.setTimeToolStripMenuItem_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.labelZenith);
            this.groupBox2.Controls.Add(this.labelAzimuth);
            this.groupBox2.Controls.Add(this.TextPos_y);
            this.groupBox2.Controls.Add(this.TextPos_x);
            this.groupBox2.Cursor = System.Windows.Forms.Cursors.Hand;
            this.groupBox2.Location = new System.Drawing.Point(18, 172);
            this.groupBox2.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Padding = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.groupBox2.Size = new System.Drawing.Size(412, 106);
            this.groupBox2.TabIndex = 32;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Позиция солнца";
            // 
            // labelZenith
            // 
            this.labelZenith.AutoSize = true;
            this.labelZenith.Location = new System.Drawing.Point(12, 65);
            this.labelZenith.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.labelZenith.Name = "labelZenith";
            this.labelZenith.Size = new System.Drawing.Size(60, 20);
            this.labelZenith.TabIndex = 19;
            this.labelZenith.Text = "Зенит:";
            // 
            // labelAzimuth
            // 
            this.labelAzimuth.AutoSize = true;
            this.labelAzimuth.Location = new System.Drawing.Point(14, 31);
            this.labelAzimuth.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.labelAzimuth.Name = "labelAzimuth";
            this.labelAzimuth.Size = new System.Drawing.Size(68, 20);
            this.labelAzimuth.TabIndex = 18;
            this.labelAzimuth.Text = "Азимут:";
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.labelgPascal);
            this.groupBox3.Controls.Add(this.labelDolgota);
            this.groupBox3.Controls.Add(this.labelShirota);
            this.groupBox3.Controls.Add(this.TextCoord_h);
            this.groupBox3.Controls.Add(this.TextDolgota);
            this.groupBox3.Controls.Add(this.TextShirota);
            this.groupBox3.Cursor = System.Windows.Forms.Cursors.Hand;
            this.groupBox3.Location = new System.Drawing.Point(18, 291);
            this.groupBox3.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Padding = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.groupBox3.Size = new System.Drawing.Size(412, 148);
            this.groupBox3.TabIndex = 33;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Координаты станции";
            this.groupBox3.MouseCaptureChanged += new System.EventHandler(this.setCoordToolStripMenuItem_Click);
            // 
            // labelgPascal
            // 
            this.labelgPascal.AutoSize = true;
            this.labelgPascal.Location = new System.Drawing.Point(14, 103);
            this.labelgPascal.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.labelgPascal.Name = "labelgPascal";
            this.labelgPascal.Size = new System.Drawing.Size(131, 20);
            this.labelgPascal.TabIndex = 28;
            this.labelgPascal.Text = "Давление (гПа):";
            this.labelgPascal.MouseCaptureChanged += new System.EventHandler(this.setCoordToolStripMenuItem_Click);
            // 
            // labelDolgota
            // 
            this.labelDolgota.AutoSize = true;
            this.labelDolgota.Location = new System.Drawing.Point(14, 69);
            this.labelDolgota.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.labelDolgota.Name = "labelDolgota";
            this.labelDolgota.Size = new System.Drawing.Size(78, 20);
            this.labelDolgota.TabIndex = 27;
            this.labelDolgota.Text = "Долгота:";
            this.labelDolgota.MouseCaptureChanged += new System.EventHandler(this.setCoordToolStripMenuItem_Click);
            // 
            // labelShirota
            // 
            this.labelShirota.AutoSize = true;
            this.labelShirota.Location = new System.Drawing.Point(14, 34);
            this.labelShirota.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.labelShirota.Name = "labelShirota";
            this.labelShirota.Size = new System.Drawing.Size(71, 20);
            this.labelShirota.TabIndex = 26;
            this.labelShirota.Text = "Широта:";
            this.labelShirota.MouseCaptureChanged += new System.EventHandler(this.setCoordToolStripMenuItem_Click);
            // 
            // TextCoord_h
            // 
            this.TextCoord_h.AutoSize = true;
            this.TextCoord_h.Location = new System.Drawing.Point(206, 103);
            this.TextCoord_h.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.TextCoord_h.Name = "TextCoord_h";
            this.TextCoord_h.Size = new System.Drawing.Size(35, 20);
            this.TextCoord_h.TabIndex = 25;
            this.TextCoord_h.Text = "N/A";
            this.TextCoord_h.MouseCaptureChanged += new System.EventHandler(this.setCoordToolStripMenuItem_Click);
            // 
            // bXreal
            // 
            this.bXreal.AutoSize = true;
            this.bXreal.Location = new System.Drawing.Point(484, 77);
            this.bXreal.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.bXreal.Name = "bXreal";
            this.bXreal.Size = new System.Drawing.Size(46, 20);
            this.bXreal.TabIndex = 28;
            this.bXreal.Text = "Xreal";
            // 
            // bYreal
            // 
            this.bYreal.AutoSize = true;
            this.bYreal.Location = new System.Drawing.Point(484, 105);
            this.bYreal.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.bYreal.Name = "bYreal";
            this.bYreal.Size = new System.Drawing.Size(46, 20);
            this.bYreal.TabIndex = 29;
            this.bYreal.Text = "Yreal";
            // 
            // helpProvider1
            // 
            this.helpProvider1.HelpNamespace = "res/Help.chm";
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(9F, 20F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(448, 492);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.bYreal);
            this.Controls.Add(this.bXreal);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.menuStrip1);
            this.Controls.Add(this.groupBox3);
            this.MainMenuStrip = this.menuStrip1;
            this.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.Name = "Form1";
            this.Text = "Слежение за Солнцем";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Form1_FormClosed);
            this.Load += new System.EventHandler(this.Form1_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Form1_KeyDown);
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label TextSysTime;
        private System.Windows.Forms.Label TextDevTime;
        private System.Windows.Forms.Label TextPos_y;
        private System.Windows.Forms.Label TextPos_x;
        private System.Windows.Forms.Label TextDolgota;
        private System.Windows.Forms.Label TextShirota;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel1;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem propertiesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem setCOMPortToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem abToolStripMenuItem;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Label TextCoord_h;
        private System.Windows.Forms.ToolStripMenuItem вызовСправкиToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.Label labelSysTime;
        private System.Windows.Forms.Label labelDeviceTime;
        private System.Windows.Forms.Label labelZenith;
        private System.Windows.Forms.Label labelAzimuth;
        private System.Windows.Forms.Label labelgPascal;
        private System.Windows.Forms.Label labelDolgota;
        private System.Windows.Forms.Label labelShirota;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label bXreal;
        private System.Windows.Forms.Label bYreal;
        private System.Windows.Forms.ToolStripMenuItem reCalibrateToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reCalibrateXToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reCalibrateYToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reCalibrateXYToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem updateToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem установкаToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem setTimeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem setCoordToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        public System.Windows.Forms.HelpProvider helpProvider1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
    }
}
