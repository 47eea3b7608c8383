namespace HelpMe
{
    partial class MainView
    {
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
            this.components = new System.ComponentModel.Container();
            this._buttonsPanel = new System.Windows.Forms.Panel();
            this._options = new System.Windows.Forms.GroupBox();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this._statusLabel = new System.Windows.Forms.ToolStripStatusLabel();
            this._saveButton = new System.Windows.Forms.Button();
            this._copyToClipboardButton = new System.Windows.Forms.Button();
            this._rescanButton = new System.Windows.Forms.Button();
            this._contentPanel = new System.Windows.Forms.Panel();
            this._workingLabel = new System.Windows.Forms.Label();
            this._outputTextBox = new System.Windows.Forms.RichTextBox();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this._buttonsPanel.SuspendLayout();
            this._options.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this._contentPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // _buttonsPanel
            // 
            this._buttonsPanel.Controls.Add(this._options);
            this._buttonsPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this._buttonsPanel.Location = new System.Drawing.Point(0, 476);
            this._buttonsPanel.Name = "_buttonsPanel";
            this._buttonsPanel.Size = new System.Drawing.Size(794, 100);
            this._buttonsPanel.TabIndex = 0;
            // 
            // _options
            // 
            this._options.Controls.Add(this.statusStrip1);
            this._options.Controls.Add(this._saveButton);
            this._options.Controls.Add(this._copyToClipboardButton);
            this._options.Controls.Add(this._rescanButton);
            this._options.Dock = System.Windows.Forms.DockStyle.Fill;
            this._options.Location = new System.Drawing.Point(0, 0);
            this._options.Name = "_options";
            this._options.Size = new System.Drawing.Size(794, 100);
            this._options.TabIndex = 1;
            this._options.TabStop = false;
            this._options.Text = "Options";
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this._statusLabel});
            this.statusStrip1.Location = new System.Drawing.Point(3, 75);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(788, 22);
            this.statusStrip1.TabIndex = 4;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // _statusLabel
            // 
            this._statusLabel.AutoSize = false;
            this._statusLabel.Name = "_statusLabel";
            this._statusLabel.Size = new System.Drawing.Size(755, 17);
            this._statusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // _saveButton
            // 
            this._saveButton.Location = new System.Drawing.Point(676, 48);
            this._saveButton.Name = "_saveButton";
            this._saveButton.Size = new System.Drawing.Size(106, 23);
            this._saveButton.TabIndex = 3;
            this._saveButton.Text = "Save";
            this._saveButton.UseVisualStyleBackColor = true;
            this._saveButton.Click += new System.EventHandler(this._saveButton_Click);
            // 
            // _copyToClipboardButton
            // 
            this._copyToClipboardButton.Location = new System.Drawing.Point(676, 19);
            this._copyToClipboardButton.Name = "_copyToClipboardButton";
            this._copyToClipboardButton.Size = new System.Drawing.Size(106, 23);
            this._copyToClipboardButton.TabIndex = 2;
            this._copyToClipboardButton.Text = "Copy to Clipboard";
            this._copyToClipboardButton.UseVisualStyleBackColor = true;
            this._copyToClipboardButton.Click += new System.EventHandler(this._copyToClipboardButton_Click);
            // 
            // _rescanButton
            // 
            this._rescanButton.Location = new System.Drawing.Point(6, 29);
            this._rescanButton.Name = "_rescanButton";
            this._rescanButton.Size = new System.Drawing.Size(106, 23);
            this._rescanButton.TabIndex = 1;
            this._rescanButton.Text = "Generate...";
            this._rescanButton.UseVisualStyleBackColor = true;
            this._rescanButton.Click += new System.EventHandler(this._rescanButton_Click);
            // 
            // _contentPanel
            // 
            this._contentPanel.Controls.Add(this._workingLabel);
            this._contentPanel.Controls.Add(this._outputTextBox);
            this._contentPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this._contentPanel.Location = new System.Drawing.Point(0, 0);
            this._contentPanel.Name = "_contentPanel";
            this._contentPanel.Size = new System.Drawing.Size(794, 476);
            this._contentPanel.TabIndex = 1;
            // 
            // _workingLabel
            // 
            this._workingLabel.BackColor = System.Drawing.Color.Transparent;
            this._workingLabel.Font = new System.Drawing.Font("Courier New", 35F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._workingLabel.ForeColor = System.Drawing.Color.Red;
            this._workingLabel.Location = new System.Drawing.Point(278, 204);
            this._workingLabel.Name = "_workingLabel";
            this._workingLabel.Size = new System.Drawing.Size(223, 49);
            this._workingLabel.TabIndex = 1;
            this._workingLabel.Text = "WORKING";
            this._workingLabel.Visible = false;
            // 
            // _outputTextBox
            // 
            this._outputTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this._outputTextBox.Font = new System.Drawing.Font("Courier New", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._outputTextBox.Location = new System.Drawing.Point(0, 0);
            this._outputTextBox.Name = "_outputTextBox";
            this._outputTextBox.ReadOnly = true;
            this._outputTextBox.Size = new System.Drawing.Size(794, 476);
            this._outputTextBox.TabIndex = 0;
            this._outputTextBox.Text = "";
            // 
            // timer1
            // 
            this.timer1.Interval = 750;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // MainView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(794, 576);
            this.Controls.Add(this._contentPanel);
            this.Controls.Add(this._buttonsPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "MainView";
            this.Text = "HelpMe! - Velbetor Electronics Ltd.";
            this.Load += new System.EventHandler(this.OnLoad);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainView_FormClosing);
            this._buttonsPanel.ResumeLayout(false);
            this._options.ResumeLayout(false);
            this._options.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this._contentPanel.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel _buttonsPanel;
        private System.Windows.Forms.GroupBox _options;
        private System.Windows.Forms.Button _rescanButton;
        private System.Windows.Forms.Panel _contentPanel;
        private System.Windows.Forms.RichTextBox _outputTextBox;
        private System.Windows.Forms.Button _saveButton;
        private System.Windows.Forms.Button _copyToClipboardButton;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripStatusLabel _statusLabel;
        private System.Windows.Forms.Label _workingLabel;
        private System.Windows.Forms.Timer timer1;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private bool isExiting = false;
    }
}
