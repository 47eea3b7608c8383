namespace DalriTec
{
    partial class ViewCompareForm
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ViewCompareForm));
            this.TitlePanel = new System.Windows.Forms.Panel();
            this.DiffByComboBox = new System.Windows.Forms.ComboBox();
            this.DiffByLabel = new System.Windows.Forms.Label();
            this.StatusPictureBox = new System.Windows.Forms.PictureBox();
            this.StatusLabel = new System.Windows.Forms.Label();
            this.RescanButton = new System.Windows.Forms.Button();
            this.IdComboBox = new System.Windows.Forms.ComboBox();
            this.IdLabel = new System.Windows.Forms.Label();
            this.UpdateComparisonFileButton = new System.Windows.Forms.Button();
            this.UpdateMasterFileButton = new System.Windows.Forms.Button();
            this.SortByComboBox = new System.Windows.Forms.ComboBox();
            this.SortByLabel1 = new System.Windows.Forms.Label();
            this.ComparisonFileTextBox = new System.Windows.Forms.TextBox();
            this.ComparisonFileLabel = new System.Windows.Forms.Label();
            this.MasterFileTextBox = new System.Windows.Forms.TextBox();
            this.MasterFileLabel = new System.Windows.Forms.Label();
            this.CloseButton = new System.Windows.Forms.Button();
            this.DataListView = new System.Windows.Forms.ListView();
            this.DataColumnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.DataColumnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.DataColumnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.DataColumnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.DataColumnHeader5 = new System.Windows.Forms.ColumnHeader();
            this.FormImageList = new System.Windows.Forms.ImageList(this.components);
            this.TitlePanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.StatusPictureBox)).BeginInit();
            this.SuspendLayout();
            // 
            // TitlePanel
            // 
            this.TitlePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.TitlePanel.Controls.Add(this.DiffByComboBox);
            this.TitlePanel.Controls.Add(this.DiffByLabel);
            this.TitlePanel.Controls.Add(this.StatusPictureBox);
            this.TitlePanel.Controls.Add(this.StatusLabel);
            this.TitlePanel.Controls.Add(this.RescanButton);
            this.TitlePanel.Controls.Add(this.IdComboBox);
            this.TitlePanel.Controls.Add(this.IdLabel);
            this.TitlePanel.Controls.Add(this.UpdateComparisonFileButton);
            this.TitlePanel.Controls.Add(this.UpdateMasterFileButton);
            this.TitlePanel.Controls.Add(this.SortByComboBox);
            this.TitlePanel.Controls.Add(this.SortByLabel1);
            this.TitlePanel.Controls.Add(this.ComparisonFileTextBox);
            this.TitlePanel.Controls.Add(this.ComparisonFileLabel);
            this.TitlePanel.Controls.Add(this.MasterFileTextBox);
            this.TitlePanel.Controls.Add(this.MasterFileLabel);
            this.TitlePanel.Controls.Add(this.CloseButton);
            this.TitlePanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.TitlePanel.Location = new System.Drawing.Point(0, 0);
            this.TitlePanel.Name = "TitlePanel";
            this.TitlePanel.Size = new System.Drawing.Size(1157, 66);
            this.TitlePanel.TabIndex = 0;
            // 
            // StatusPictureBox
            // 
            this.StatusPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.StatusPictureBox.Location = new System.Drawing.Point(768, 8);
            this.StatusPictureBox.Name = "StatusPictureBox";
            this.StatusPictureBox.Size = new System.Drawing.Size(81, 20);
            this.StatusPictureBox.TabIndex = 12;
            this.StatusPictureBox.TabStop = false;
            // 
            // StatusLabel
            // 
            this.StatusLabel.AutoSize = true;
            this.StatusLabel.Location = new System.Drawing.Point(722, 11);
            this.StatusLabel.Name = "StatusLabel";
            this.StatusLabel.Size = new System.Drawing.Size(37, 13);
            this.StatusLabel.TabIndex = 11;
            this.StatusLabel.Text = "Status";
            // 
            // RescanButton
            // 
            this.RescanButton.Location = new System.Drawing.Point(945, 6);
            this.RescanButton.Name = "RescanButton";
            this.RescanButton.Size = new System.Drawing.Size(75, 23);
            this.RescanButton.TabIndex = 1;
            this.RescanButton.Text = "Re-Scan";
            this.RescanButton.UseVisualStyleBackColor = true;
            this.RescanButton.Click += new System.EventHandler(this.OnReScan);
            // 
            // IdComboBox
            // 
            this.IdComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.IdComboBox.FormattingEnabled = true;
            this.IdComboBox.Location = new System.Drawing.Point(919, 37);
            this.IdComboBox.Name = "IdComboBox";
            this.IdComboBox.Size = new System.Drawing.Size(101, 21);
            this.IdComboBox.TabIndex = 5;
            this.IdComboBox.SelectedIndexChanged += new System.EventHandler(this.OnIdFilterChanged);
            // 
            // IdLabel
            // 
            this.IdLabel.AutoSize = true;
            this.IdLabel.Location = new System.Drawing.Point(897, 40);
            this.IdLabel.Name = "IdLabel";
            this.IdLabel.Size = new System.Drawing.Size(16, 13);
            this.IdLabel.TabIndex = 9;
            this.IdLabel.Text = "Id";
            // 
            // UpdateComparisonFileButton
            // 
            this.UpdateComparisonFileButton.Location = new System.Drawing.Point(671, 35);
            this.UpdateComparisonFileButton.Name = "UpdateComparisonFileButton";
            this.UpdateComparisonFileButton.Size = new System.Drawing.Size(39, 23);
            this.UpdateComparisonFileButton.TabIndex = 3;
            this.UpdateComparisonFileButton.Text = "...";
            this.UpdateComparisonFileButton.UseVisualStyleBackColor = true;
            this.UpdateComparisonFileButton.Click += new System.EventHandler(this.OnUpdateComparisonFile);
            // 
            // UpdateMasterFileButton
            // 
            this.UpdateMasterFileButton.Location = new System.Drawing.Point(670, 6);
            this.UpdateMasterFileButton.Name = "UpdateMasterFileButton";
            this.UpdateMasterFileButton.Size = new System.Drawing.Size(40, 23);
            this.UpdateMasterFileButton.TabIndex = 0;
            this.UpdateMasterFileButton.Text = "...";
            this.UpdateMasterFileButton.UseVisualStyleBackColor = true;
            this.UpdateMasterFileButton.Click += new System.EventHandler(this.OnUpdateMasterFile);
            // 
            // SortByComboBox
            // 
            this.SortByComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.SortByComboBox.FormattingEnabled = true;
            this.SortByComboBox.Location = new System.Drawing.Point(768, 37);
            this.SortByComboBox.Name = "SortByComboBox";
            this.SortByComboBox.Size = new System.Drawing.Size(123, 21);
            this.SortByComboBox.TabIndex = 4;
            this.SortByComboBox.SelectedIndexChanged += new System.EventHandler(this.OnSortChanged);
            // 
            // SortByLabel1
            // 
            this.SortByLabel1.AutoSize = true;
            this.SortByLabel1.Location = new System.Drawing.Point(722, 40);
            this.SortByLabel1.Name = "SortByLabel1";
            this.SortByLabel1.Size = new System.Drawing.Size(40, 13);
            this.SortByLabel1.TabIndex = 5;
            this.SortByLabel1.Text = "Sort by";
            // 
            // ComparisonFileTextBox
            // 
            this.ComparisonFileTextBox.Location = new System.Drawing.Point(94, 37);
            this.ComparisonFileTextBox.Name = "ComparisonFileTextBox";
            this.ComparisonFileTextBox.ReadOnly = true;
            this.ComparisonFileTextBox.Size = new System.Drawing.Size(570, 20);
            this.ComparisonFileTextBox.TabIndex = 4;
            this.ComparisonFileTextBox.TabStop = false;
            // 
            // ComparisonFileLabel
            // 
            this.ComparisonFileLabel.AutoSize = true;
            this.ComparisonFileLabel.Location = new System.Drawing.Point(6, 40);
            this.ComparisonFileLabel.Name = "ComparisonFileLabel";
            this.ComparisonFileLabel.Size = new System.Drawing.Size(81, 13);
            this.ComparisonFileLabel.TabIndex = 3;
            this.ComparisonFileLabel.Text = "Comparison File";
            // 
            // MasterFileTextBox
            // 
            this.MasterFileTextBox.Location = new System.Drawing.Point(94, 8);
            this.MasterFileTextBox.Name = "MasterFileTextBox";
            this.MasterFileTextBox.ReadOnly = true;
            this.MasterFileTextBox.Size = new System.Drawing.Size(570, 20);
            this.MasterFileTextBox.TabIndex = 2;
            this.MasterFileTextBox.TabStop = false;
            // 
            // MasterFileLabel
            // 
            this.MasterFileLabel.AutoSize = true;
            this.MasterFileLabel.Location = new System.Drawing.Point(4, 11);
            this.MasterFileLabel.Name = "MasterFileLabel";
            this.MasterFileLabel.Size = new System.Drawing.Size(58, 13);
            this.MasterFileLabel.TabIndex = 1;
            this.MasterFileLabel.Text = "Master File";
            // 
            // CloseButton
            // 
            this.CloseButton.Location = new System.Drawing.Point(1068, 6);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(75, 23);
            this.CloseButton.TabIndex = 2;
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.OnClose);
            // 
            // DataListView
            // 
            this.DataListView.AllowDrop = true;
            this.DataListView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.DataListView.CausesValidation = false;
            this.DataListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.DataColumnHeader1,
            this.DataColumnHeader2,
            this.DataColumnHeader3,
            this.DataColumnHeader4,
            this.DataColumnHeader5});
            this.DataListView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.DataListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.DataListView.Location = new System.Drawing.Point(0, 66);
            this.DataListView.MinimumSize = new System.Drawing.Size(1009, 512);
            this.DataListView.MultiSelect = false;
            this.DataListView.Name = "DataListView";
            this.DataListView.Size = new System.Drawing.Size(1157, 524);
            this.DataListView.SmallImageList = this.FormImageList;
            this.DataListView.TabIndex = 1;
            this.DataListView.TabStop = false;
            this.DataListView.UseCompatibleStateImageBehavior = false;
            this.DataListView.View = System.Windows.Forms.View.Details;
            this.DataListView.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.OnItemSelelcted);
            this.DataListView.DragDrop += new System.Windows.Forms.DragEventHandler(this.OnDragDrop);
            this.DataListView.DragEnter += new System.Windows.Forms.DragEventHandler(this.OnDragEnter);
            // 
            // DataColumnHeader1
            // 
            this.DataColumnHeader1.Text = "Match Status";
            this.DataColumnHeader1.Width = 90;
            // 
            // DataColumnHeader2
            // 
            this.DataColumnHeader2.Text = "Key Value";
            this.DataColumnHeader2.Width = 450;
            // 
            // DataColumnHeader3
            // 
            this.DataColumnHeader3.Text = "Index";
            // 
            // DataColumnHeader4
            // 
            this.DataColumnHeader4.Text = "Master Value";
            this.DataColumnHeader4.Width = 264;
            // 
            // DataColumnHeader5
            // 
            this.DataColumnHeader5.Text = "Comparison value";
            this.DataColumnHeader5.Width = 284;
            // 
            // FormImageList
            // 
            this.FormImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.FormImageList.ImageSize = new System.Drawing.Size(60, 20);
            this.FormImageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // DiffByLabel
            // 
            this.DiffByLabel.AutoSize = true;
            this.DiffByLabel.Location = new System.Drawing.Point(1034, 40);
            this.DiffByLabel.Name = "DiffByLabel";
            this.DiffByLabel.Size = new System.Drawing.Size(38, 13);
            this.DiffByLabel.TabIndex = 13;
            this.DiffByLabel.Text = "Diff By";
            // 
            // DiffByComboBox
            // 
            this.DiffByComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DiffByComboBox.FormattingEnabled = true;
            this.DiffByComboBox.Location = new System.Drawing.Point(1078, 37);
            this.DiffByComboBox.Name = "DiffByComboBox";
            this.DiffByComboBox.Size = new System.Drawing.Size(65, 21);
            this.DiffByComboBox.TabIndex = 6;
            this.DiffByComboBox.SelectedIndexChanged += new System.EventHandler(this.OnDiffByChanged);
            // 
            // ViewCompareForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1157, 590);
            this.Controls.Add(this.DataListView);
            this.Controls.Add(this.TitlePanel);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimumSize = new System.Drawing.Size(1080, 618);
            this.Name = "ViewCompareForm";
            this.Text = "DalriTec";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnFormClosing);
            this.Load += new System.EventHandler(this.OnLoad);
            this.Resize += new System.EventHandler(this.OnFormResize);
            this.TitlePanel.ResumeLayout(false);
            this.TitlePanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.StatusPictureBox)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel TitlePanel;
        private System.Windows.Forms.Button CloseButton;
        private System.Windows.Forms.TextBox MasterFileTextBox;
        private System.Windows.Forms.Label MasterFileLabel;
        private System.Windows.Forms.TextBox ComparisonFileTextBox;
        private System.Windows.Forms.Label ComparisonFileLabel;
        private System.Windows.Forms.ComboBox SortByComboBox;
        private System.Windows.Forms.Label SortByLabel1;
        private System.Windows.Forms.ListView DataListView;
        private System.Windows.Forms.ColumnHeader DataColumnHeader1;
        private System.Windows.Forms.ColumnHeader DataColumnHeader2;
        private System.Windows.Forms.ColumnHeader DataColumnHeader3;
        private System.Windows.Forms.ColumnHeader DataColumnHeader4;
        private System.Windows.Forms.ColumnHeader DataColumnHeader5;
        private System.Windows.Forms.ImageList FormImageList;
        private System.Windows.Forms.Button UpdateComparisonFileButton;
        private System.Windows.Forms.Button UpdateMasterFileButton;
        private System.Windows.Forms.ComboBox IdComboBox;
        private System.Windows.Forms.Label IdLabel;
        private System.Windows.Forms.Button RescanButton;
        private System.Windows.Forms.PictureBox StatusPictureBox;
        private System.Windows.Forms.Label StatusLabel;
        private System.Windows.Forms.ComboBox DiffByComboBox;
        private System.Windows.Forms.Label DiffByLabel;
    }
}
