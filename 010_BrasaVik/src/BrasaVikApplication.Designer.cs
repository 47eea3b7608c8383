namespace BrasaVik
{
  partial class BrasaVikApplication
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose( bool disposing )
    {
      if ( disposing && ( components != null ) )
      {
        components.Dispose( );
      }
      base.Dispose( disposing );
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent( )
    {
      this.components = new System.ComponentModel.Container();
      this.PicturePanel = new System.Windows.Forms.Panel();
      this.CloseButton = new System.Windows.Forms.Button();
      this.CaptureButton = new System.Windows.Forms.Button();
      this.VideoButton = new System.Windows.Forms.Button();
      this.StillTimer = new System.Windows.Forms.Timer(this.components);
      this.ChainTimer = new System.Windows.Forms.Timer(this.components);
      this.StatusPanel = new System.Windows.Forms.Panel();
      this.UsbErrorsTextBox = new System.Windows.Forms.TextBox();
      this.CrcErrorsTextBox = new System.Windows.Forms.TextBox();
      this.USBErrorsLabel = new System.Windows.Forms.Label();
      this.CRCErrorLabel = new System.Windows.Forms.Label();
      this.usFrameTimeTextBox = new System.Windows.Forms.TextBox();
      this.USFrameTimeLabel = new System.Windows.Forms.Label();
      this.FrameTimeTextBox = new System.Windows.Forms.TextBox();
      this.FrameTimeLabel = new System.Windows.Forms.Label();
      this.ActualGainTextBox = new System.Windows.Forms.TextBox();
      this.ActualGainLabel = new System.Windows.Forms.Label();
      this.ActualRateTextBox = new System.Windows.Forms.TextBox();
      this.ActualRateLabel = new System.Windows.Forms.Label();
      this.IntegrationTimeTextBox = new System.Windows.Forms.TextBox();
      this.IntegrationTimelabel = new System.Windows.Forms.Label();
      this.FrameQualityTextBox = new System.Windows.Forms.TextBox();
      this.FrameQualityLabel = new System.Windows.Forms.Label();
      this.FrameNumberTextBox = new System.Windows.Forms.TextBox();
      this.FrameNumberLabel = new System.Windows.Forms.Label();
      this.FocusLabel = new System.Windows.Forms.Label();
      this.FocusTextBox = new System.Windows.Forms.TextBox();
      this.SettingsPanel = new System.Windows.Forms.Panel();
      this.ForceSync0 = new System.Windows.Forms.Button();
      this.Sync0CheckBox = new System.Windows.Forms.CheckBox();
      this.AutoModeComboBox = new System.Windows.Forms.ComboBox();
      this.CameraResComboBox = new System.Windows.Forms.ComboBox();
      this.CamResLabel = new System.Windows.Forms.Label();
      this.ManualPanel = new System.Windows.Forms.Panel();
      this.ResolutionComboBox = new System.Windows.Forms.ComboBox();
      this.UseCustomCheckBox = new System.Windows.Forms.CheckBox();
      this.WidthNumericUpDown = new System.Windows.Forms.NumericUpDown();
      this.HeightNumericUpDown = new System.Windows.Forms.NumericUpDown();
      this.ResolutionLabel = new System.Windows.Forms.Label();
      this.HeightLabel = new System.Windows.Forms.Label();
      this.WidthLabel = new System.Windows.Forms.Label();
      this.GainNumericUpDown = new System.Windows.Forms.NumericUpDown();
      this.GainLabel = new System.Windows.Forms.Label();
      this.IntegrationNumericUpDown = new System.Windows.Forms.NumericUpDown();
      this.IntegrationLabel = new System.Windows.Forms.Label();
      this.CentreYNumericUpDown = new System.Windows.Forms.NumericUpDown();
      this.CentreXNumericUpDown = new System.Windows.Forms.NumericUpDown();
      this.CentreYLabel = new System.Windows.Forms.Label();
      this.CentreXLabel = new System.Windows.Forms.Label();
      this.AutoModeLabel = new System.Windows.Forms.Label();
      this.RateNumericUpDown = new System.Windows.Forms.NumericUpDown();
      this.RateLabel = new System.Windows.Forms.Label();
      this.ApplyButton = new System.Windows.Forms.Button();
      this.BrasaVikErrorProvider = new System.Windows.Forms.ErrorProvider(this.components);
      this.LightingButton = new System.Windows.Forms.Button();
      this.SaveImageButton = new System.Windows.Forms.Button();
      this.CameraNameLabel = new System.Windows.Forms.Label();
      this.CameraNameTextBox = new System.Windows.Forms.TextBox();
      this.panel = new System.Windows.Forms.Panel();
      this.StatusPanel.SuspendLayout();
      this.SettingsPanel.SuspendLayout();
      this.ManualPanel.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.WidthNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.HeightNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.GainNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.IntegrationNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.CentreYNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.CentreXNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.RateNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.BrasaVikErrorProvider)).BeginInit();
      this.panel.SuspendLayout();
      this.SuspendLayout();
      // 
      // PicturePanel
      // 
      this.PicturePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      this.PicturePanel.Location = new System.Drawing.Point(12, 12);
      this.PicturePanel.Name = "PicturePanel";
      this.PicturePanel.Size = new System.Drawing.Size(512, 384);
      this.PicturePanel.TabIndex = 0;
      // 
      // CloseButton
      // 
      this.CloseButton.Location = new System.Drawing.Point(104, 211);
      this.CloseButton.Name = "CloseButton";
      this.CloseButton.Size = new System.Drawing.Size(75, 23);
      this.CloseButton.TabIndex = 4;
      this.CloseButton.Text = "Close";
      this.CloseButton.UseVisualStyleBackColor = true;
      this.CloseButton.Click += new System.EventHandler(this.OnClose);
      // 
      // CaptureButton
      // 
      this.CaptureButton.Location = new System.Drawing.Point(104, 90);
      this.CaptureButton.Name = "CaptureButton";
      this.CaptureButton.Size = new System.Drawing.Size(75, 23);
      this.CaptureButton.TabIndex = 1;
      this.CaptureButton.Text = "Capture Still";
      this.CaptureButton.UseVisualStyleBackColor = true;
      this.CaptureButton.Click += new System.EventHandler(this.OnCaptureStill);
      // 
      // VideoButton
      // 
      this.VideoButton.Location = new System.Drawing.Point(104, 50);
      this.VideoButton.Name = "VideoButton";
      this.VideoButton.Size = new System.Drawing.Size(75, 23);
      this.VideoButton.TabIndex = 0;
      this.VideoButton.Text = "Start";
      this.VideoButton.UseVisualStyleBackColor = true;
      this.VideoButton.Click += new System.EventHandler(this.OnCapture);
      // 
      // StillTimer
      // 
      this.StillTimer.Interval = 1;
      this.StillTimer.Tick += new System.EventHandler(this.OnTimerTick);
      // 
      // ChainTimer
      // 
      this.ChainTimer.Interval = 10;
      this.ChainTimer.Tick += new System.EventHandler(this.OnChainTimer);
      // 
      // StatusPanel
      // 
      this.StatusPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      this.StatusPanel.Controls.Add(this.UsbErrorsTextBox);
      this.StatusPanel.Controls.Add(this.CrcErrorsTextBox);
      this.StatusPanel.Controls.Add(this.USBErrorsLabel);
      this.StatusPanel.Controls.Add(this.CRCErrorLabel);
      this.StatusPanel.Controls.Add(this.usFrameTimeTextBox);
      this.StatusPanel.Controls.Add(this.USFrameTimeLabel);
      this.StatusPanel.Controls.Add(this.FrameTimeTextBox);
      this.StatusPanel.Controls.Add(this.FrameTimeLabel);
      this.StatusPanel.Controls.Add(this.ActualGainTextBox);
      this.StatusPanel.Controls.Add(this.ActualGainLabel);
      this.StatusPanel.Controls.Add(this.ActualRateTextBox);
      this.StatusPanel.Controls.Add(this.ActualRateLabel);
      this.StatusPanel.Controls.Add(this.IntegrationTimeTextBox);
      this.StatusPanel.Controls.Add(this.IntegrationTimelabel);
      this.StatusPanel.Controls.Add(this.FrameQualityTextBox);
      this.StatusPanel.Controls.Add(this.FrameQualityLabel);
      this.StatusPanel.Controls.Add(this.FrameNumberTextBox);
      this.StatusPanel.Controls.Add(this.FrameNumberLabel);
      this.StatusPanel.Controls.Add(this.FocusLabel);
      this.StatusPanel.Controls.Add(this.FocusTextBox);
      this.StatusPanel.Location = new System.Drawing.Point(537, 12);
      this.StatusPanel.Name = "StatusPanel";
      this.StatusPanel.Size = new System.Drawing.Size(195, 312);
      this.StatusPanel.TabIndex = 1;
      // 
      // UsbErrorsTextBox
      // 
      this.UsbErrorsTextBox.Location = new System.Drawing.Point(86, 281);
      this.UsbErrorsTextBox.Name = "UsbErrorsTextBox";
      this.UsbErrorsTextBox.ReadOnly = true;
      this.UsbErrorsTextBox.Size = new System.Drawing.Size(100, 20);
      this.UsbErrorsTextBox.TabIndex = 18;
      this.UsbErrorsTextBox.TabStop = false;
      this.UsbErrorsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // CrcErrorsTextBox
      // 
      this.CrcErrorsTextBox.Location = new System.Drawing.Point(86, 251);
      this.CrcErrorsTextBox.Name = "CrcErrorsTextBox";
      this.CrcErrorsTextBox.ReadOnly = true;
      this.CrcErrorsTextBox.Size = new System.Drawing.Size(100, 20);
      this.CrcErrorsTextBox.TabIndex = 17;
      this.CrcErrorsTextBox.TabStop = false;
      this.CrcErrorsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // USBErrorsLabel
      // 
      this.USBErrorsLabel.AutoSize = true;
      this.USBErrorsLabel.Location = new System.Drawing.Point(7, 284);
      this.USBErrorsLabel.Name = "USBErrorsLabel";
      this.USBErrorsLabel.Size = new System.Drawing.Size(59, 13);
      this.USBErrorsLabel.TabIndex = 16;
      this.USBErrorsLabel.Text = "USB Errors";
      // 
      // CRCErrorLabel
      // 
      this.CRCErrorLabel.AutoSize = true;
      this.CRCErrorLabel.Location = new System.Drawing.Point(7, 254);
      this.CRCErrorLabel.Name = "CRCErrorLabel";
      this.CRCErrorLabel.Size = new System.Drawing.Size(59, 13);
      this.CRCErrorLabel.TabIndex = 15;
      this.CRCErrorLabel.Text = "CRC Errors";
      // 
      // usFrameTimeTextBox
      // 
      this.usFrameTimeTextBox.Location = new System.Drawing.Point(86, 221);
      this.usFrameTimeTextBox.Name = "usFrameTimeTextBox";
      this.usFrameTimeTextBox.ReadOnly = true;
      this.usFrameTimeTextBox.Size = new System.Drawing.Size(97, 20);
      this.usFrameTimeTextBox.TabIndex = 14;
      this.usFrameTimeTextBox.TabStop = false;
      this.usFrameTimeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // USFrameTimeLabel
      // 
      this.USFrameTimeLabel.AutoSize = true;
      this.USFrameTimeLabel.Location = new System.Drawing.Point(3, 224);
      this.USFrameTimeLabel.Name = "USFrameTimeLabel";
      this.USFrameTimeLabel.Size = new System.Drawing.Size(76, 13);
      this.USFrameTimeLabel.TabIndex = 13;
      this.USFrameTimeLabel.Text = "us Frame Time";
      // 
      // FrameTimeTextBox
      // 
      this.FrameTimeTextBox.Location = new System.Drawing.Point(86, 191);
      this.FrameTimeTextBox.Name = "FrameTimeTextBox";
      this.FrameTimeTextBox.ReadOnly = true;
      this.FrameTimeTextBox.Size = new System.Drawing.Size(97, 20);
      this.FrameTimeTextBox.TabIndex = 12;
      this.FrameTimeTextBox.TabStop = false;
      this.FrameTimeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // FrameTimeLabel
      // 
      this.FrameTimeLabel.AutoSize = true;
      this.FrameTimeLabel.Location = new System.Drawing.Point(3, 194);
      this.FrameTimeLabel.Name = "FrameTimeLabel";
      this.FrameTimeLabel.Size = new System.Drawing.Size(62, 13);
      this.FrameTimeLabel.TabIndex = 11;
      this.FrameTimeLabel.Text = "Frame Time";
      // 
      // ActualGainTextBox
      // 
      this.ActualGainTextBox.Location = new System.Drawing.Point(86, 161);
      this.ActualGainTextBox.Name = "ActualGainTextBox";
      this.ActualGainTextBox.ReadOnly = true;
      this.ActualGainTextBox.Size = new System.Drawing.Size(97, 20);
      this.ActualGainTextBox.TabIndex = 10;
      this.ActualGainTextBox.TabStop = false;
      this.ActualGainTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // ActualGainLabel
      // 
      this.ActualGainLabel.AutoSize = true;
      this.ActualGainLabel.Location = new System.Drawing.Point(3, 164);
      this.ActualGainLabel.Name = "ActualGainLabel";
      this.ActualGainLabel.Size = new System.Drawing.Size(62, 13);
      this.ActualGainLabel.TabIndex = 9;
      this.ActualGainLabel.Text = "Actual Gain";
      // 
      // ActualRateTextBox
      // 
      this.ActualRateTextBox.Location = new System.Drawing.Point(86, 131);
      this.ActualRateTextBox.Name = "ActualRateTextBox";
      this.ActualRateTextBox.ReadOnly = true;
      this.ActualRateTextBox.Size = new System.Drawing.Size(97, 20);
      this.ActualRateTextBox.TabIndex = 8;
      this.ActualRateTextBox.TabStop = false;
      this.ActualRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // ActualRateLabel
      // 
      this.ActualRateLabel.AutoSize = true;
      this.ActualRateLabel.Location = new System.Drawing.Point(3, 134);
      this.ActualRateLabel.Name = "ActualRateLabel";
      this.ActualRateLabel.Size = new System.Drawing.Size(63, 13);
      this.ActualRateLabel.TabIndex = 7;
      this.ActualRateLabel.Text = "Actual Rate";
      // 
      // IntegrationTimeTextBox
      // 
      this.IntegrationTimeTextBox.Location = new System.Drawing.Point(86, 101);
      this.IntegrationTimeTextBox.Name = "IntegrationTimeTextBox";
      this.IntegrationTimeTextBox.ReadOnly = true;
      this.IntegrationTimeTextBox.Size = new System.Drawing.Size(97, 20);
      this.IntegrationTimeTextBox.TabIndex = 4;
      this.IntegrationTimeTextBox.TabStop = false;
      this.IntegrationTimeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // IntegrationTimelabel
      // 
      this.IntegrationTimelabel.AutoSize = true;
      this.IntegrationTimelabel.Location = new System.Drawing.Point(3, 104);
      this.IntegrationTimelabel.Name = "IntegrationTimelabel";
      this.IntegrationTimelabel.Size = new System.Drawing.Size(83, 13);
      this.IntegrationTimelabel.TabIndex = 6;
      this.IntegrationTimelabel.Text = "Integration Time";
      // 
      // FrameQualityTextBox
      // 
      this.FrameQualityTextBox.Location = new System.Drawing.Point(86, 71);
      this.FrameQualityTextBox.Name = "FrameQualityTextBox";
      this.FrameQualityTextBox.ReadOnly = true;
      this.FrameQualityTextBox.Size = new System.Drawing.Size(97, 20);
      this.FrameQualityTextBox.TabIndex = 3;
      this.FrameQualityTextBox.TabStop = false;
      this.FrameQualityTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // FrameQualityLabel
      // 
      this.FrameQualityLabel.AutoSize = true;
      this.FrameQualityLabel.Location = new System.Drawing.Point(3, 74);
      this.FrameQualityLabel.Name = "FrameQualityLabel";
      this.FrameQualityLabel.Size = new System.Drawing.Size(71, 13);
      this.FrameQualityLabel.TabIndex = 4;
      this.FrameQualityLabel.Text = "Frame Quailty";
      // 
      // FrameNumberTextBox
      // 
      this.FrameNumberTextBox.Location = new System.Drawing.Point(86, 41);
      this.FrameNumberTextBox.Name = "FrameNumberTextBox";
      this.FrameNumberTextBox.ReadOnly = true;
      this.FrameNumberTextBox.Size = new System.Drawing.Size(97, 20);
      this.FrameNumberTextBox.TabIndex = 2;
      this.FrameNumberTextBox.TabStop = false;
      this.FrameNumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // FrameNumberLabel
      // 
      this.FrameNumberLabel.AutoSize = true;
      this.FrameNumberLabel.Location = new System.Drawing.Point(3, 44);
      this.FrameNumberLabel.Name = "FrameNumberLabel";
      this.FrameNumberLabel.Size = new System.Drawing.Size(76, 13);
      this.FrameNumberLabel.TabIndex = 2;
      this.FrameNumberLabel.Text = "Frame Number";
      // 
      // FocusLabel
      // 
      this.FocusLabel.AutoSize = true;
      this.FocusLabel.Location = new System.Drawing.Point(3, 14);
      this.FocusLabel.Name = "FocusLabel";
      this.FocusLabel.Size = new System.Drawing.Size(67, 13);
      this.FocusLabel.TabIndex = 1;
      this.FocusLabel.Text = "Focus Score";
      // 
      // FocusTextBox
      // 
      this.FocusTextBox.Location = new System.Drawing.Point(86, 11);
      this.FocusTextBox.Name = "FocusTextBox";
      this.FocusTextBox.ReadOnly = true;
      this.FocusTextBox.Size = new System.Drawing.Size(97, 20);
      this.FocusTextBox.TabIndex = 1;
      this.FocusTextBox.TabStop = false;
      this.FocusTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // SettingsPanel
      // 
      this.SettingsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      this.SettingsPanel.Controls.Add(this.ForceSync0);
      this.SettingsPanel.Controls.Add(this.Sync0CheckBox);
      this.SettingsPanel.Controls.Add(this.AutoModeComboBox);
      this.SettingsPanel.Controls.Add(this.CameraResComboBox);
      this.SettingsPanel.Controls.Add(this.CamResLabel);
      this.SettingsPanel.Controls.Add(this.ManualPanel);
      this.SettingsPanel.Controls.Add(this.GainNumericUpDown);
      this.SettingsPanel.Controls.Add(this.GainLabel);
      this.SettingsPanel.Controls.Add(this.IntegrationNumericUpDown);
      this.SettingsPanel.Controls.Add(this.IntegrationLabel);
      this.SettingsPanel.Controls.Add(this.CentreYNumericUpDown);
      this.SettingsPanel.Controls.Add(this.CentreXNumericUpDown);
      this.SettingsPanel.Controls.Add(this.CentreYLabel);
      this.SettingsPanel.Controls.Add(this.CentreXLabel);
      this.SettingsPanel.Controls.Add(this.AutoModeLabel);
      this.SettingsPanel.Controls.Add(this.RateNumericUpDown);
      this.SettingsPanel.Controls.Add(this.RateLabel);
      this.SettingsPanel.Controls.Add(this.ApplyButton);
      this.SettingsPanel.Location = new System.Drawing.Point(537, 330);
      this.SettingsPanel.Name = "SettingsPanel";
      this.SettingsPanel.Size = new System.Drawing.Size(409, 273);
      this.SettingsPanel.TabIndex = 7;
      // 
      // ForceSync0
      // 
      this.ForceSync0.Location = new System.Drawing.Point(220, 233);
      this.ForceSync0.Name = "ForceSync0";
      this.ForceSync0.Size = new System.Drawing.Size(88, 23);
      this.ForceSync0.TabIndex = 22;
      this.ForceSync0.Text = "Force Sync 0";
      this.ForceSync0.UseVisualStyleBackColor = true;
      this.ForceSync0.Click += new System.EventHandler(this.ForceSync0_Click);
      // 
      // Sync0CheckBox
      // 
      this.Sync0CheckBox.AutoSize = true;
      this.Sync0CheckBox.Location = new System.Drawing.Point(219, 197);
      this.Sync0CheckBox.Name = "Sync0CheckBox";
      this.Sync0CheckBox.Size = new System.Drawing.Size(124, 17);
      this.Sync0CheckBox.TabIndex = 21;
      this.Sync0CheckBox.Text = "Enable Sync 0 Pulse";
      this.Sync0CheckBox.UseVisualStyleBackColor = true;
      this.Sync0CheckBox.CheckedChanged += new System.EventHandler(this.OnSync0Changed);
      // 
      // AutoModeComboBox
      // 
      this.AutoModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.AutoModeComboBox.FormattingEnabled = true;
      this.AutoModeComboBox.Location = new System.Drawing.Point(83, 42);
      this.AutoModeComboBox.Name = "AutoModeComboBox";
      this.AutoModeComboBox.Size = new System.Drawing.Size(120, 21);
      this.AutoModeComboBox.TabIndex = 1;
      this.AutoModeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAutoModeChanged);
      // 
      // CameraResComboBox
      // 
      this.CameraResComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.CameraResComboBox.FormattingEnabled = true;
      this.CameraResComboBox.Location = new System.Drawing.Point(83, 154);
      this.CameraResComboBox.Name = "CameraResComboBox";
      this.CameraResComboBox.Size = new System.Drawing.Size(120, 21);
      this.CameraResComboBox.TabIndex = 4;
      this.CameraResComboBox.SelectedIndexChanged += new System.EventHandler(this.OnCameraResChanged);
      this.CameraResComboBox.Validating += new System.ComponentModel.CancelEventHandler(this.OnValidateSizePos);
      // 
      // CamResLabel
      // 
      this.CamResLabel.AutoSize = true;
      this.CamResLabel.Location = new System.Drawing.Point(6, 158);
      this.CamResLabel.Name = "CamResLabel";
      this.CamResLabel.Size = new System.Drawing.Size(65, 13);
      this.CamResLabel.TabIndex = 20;
      this.CamResLabel.Text = "Camera Res";
      // 
      // ManualPanel
      // 
      this.ManualPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      this.ManualPanel.Controls.Add(this.ResolutionComboBox);
      this.ManualPanel.Controls.Add(this.UseCustomCheckBox);
      this.ManualPanel.Controls.Add(this.WidthNumericUpDown);
      this.ManualPanel.Controls.Add(this.HeightNumericUpDown);
      this.ManualPanel.Controls.Add(this.ResolutionLabel);
      this.ManualPanel.Controls.Add(this.HeightLabel);
      this.ManualPanel.Controls.Add(this.WidthLabel);
      this.ManualPanel.Location = new System.Drawing.Point(219, 11);
      this.ManualPanel.Name = "ManualPanel";
      this.ManualPanel.Size = new System.Drawing.Size(174, 160);
      this.ManualPanel.TabIndex = 19;
      // 
      // ResolutionComboBox
      // 
      this.ResolutionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.ResolutionComboBox.Enabled = false;
      this.ResolutionComboBox.FormattingEnabled = true;
      this.ResolutionComboBox.Location = new System.Drawing.Point(80, 125);
      this.ResolutionComboBox.Name = "ResolutionComboBox";
      this.ResolutionComboBox.Size = new System.Drawing.Size(75, 21);
      this.ResolutionComboBox.TabIndex = 2;
      this.ResolutionComboBox.SelectedIndexChanged += new System.EventHandler(this.OnResolutionChanged);
      // 
      // UseCustomCheckBox
      // 
      this.UseCustomCheckBox.AutoSize = true;
      this.UseCustomCheckBox.Location = new System.Drawing.Point(18, 15);
      this.UseCustomCheckBox.Name = "UseCustomCheckBox";
      this.UseCustomCheckBox.Size = new System.Drawing.Size(124, 17);
      this.UseCustomCheckBox.TabIndex = 15;
      this.UseCustomCheckBox.Text = "Use Custom Settings";
      this.UseCustomCheckBox.UseVisualStyleBackColor = true;
      this.UseCustomCheckBox.CheckedChanged += new System.EventHandler(this.OnUseCustom);
      this.UseCustomCheckBox.Validating += new System.ComponentModel.CancelEventHandler(this.OnValidateSizePos);
      // 
      // WidthNumericUpDown
      // 
      this.WidthNumericUpDown.Enabled = false;
      this.WidthNumericUpDown.Location = new System.Drawing.Point(80, 51);
      this.WidthNumericUpDown.Name = "WidthNumericUpDown";
      this.WidthNumericUpDown.Size = new System.Drawing.Size(75, 20);
      this.WidthNumericUpDown.TabIndex = 0;
      this.WidthNumericUpDown.ValueChanged += new System.EventHandler(this.OnWidthChanged);
      this.WidthNumericUpDown.Validating += new System.ComponentModel.CancelEventHandler(this.OnValidateSizePos);
      // 
      // HeightNumericUpDown
      // 
      this.HeightNumericUpDown.Enabled = false;
      this.HeightNumericUpDown.Location = new System.Drawing.Point(80, 88);
      this.HeightNumericUpDown.Name = "HeightNumericUpDown";
      this.HeightNumericUpDown.Size = new System.Drawing.Size(75, 20);
      this.HeightNumericUpDown.TabIndex = 1;
      this.HeightNumericUpDown.ValueChanged += new System.EventHandler(this.OnHeightChanged);
      this.HeightNumericUpDown.Validating += new System.ComponentModel.CancelEventHandler(this.OnValidateSizePos);
      // 
      // ResolutionLabel
      // 
      this.ResolutionLabel.AutoSize = true;
      this.ResolutionLabel.Location = new System.Drawing.Point(15, 128);
      this.ResolutionLabel.Name = "ResolutionLabel";
      this.ResolutionLabel.Size = new System.Drawing.Size(57, 13);
      this.ResolutionLabel.TabIndex = 14;
      this.ResolutionLabel.Text = "Resolution";
      // 
      // HeightLabel
      // 
      this.HeightLabel.AutoSize = true;
      this.HeightLabel.Location = new System.Drawing.Point(15, 90);
      this.HeightLabel.Name = "HeightLabel";
      this.HeightLabel.Size = new System.Drawing.Size(38, 13);
      this.HeightLabel.TabIndex = 12;
      this.HeightLabel.Text = "Height";
      // 
      // WidthLabel
      // 
      this.WidthLabel.AutoSize = true;
      this.WidthLabel.Location = new System.Drawing.Point(15, 53);
      this.WidthLabel.Name = "WidthLabel";
      this.WidthLabel.Size = new System.Drawing.Size(35, 13);
      this.WidthLabel.TabIndex = 10;
      this.WidthLabel.Text = "Width";
      // 
      // GainNumericUpDown
      // 
      this.GainNumericUpDown.DecimalPlaces = 2;
      this.GainNumericUpDown.Location = new System.Drawing.Point(83, 236);
      this.GainNumericUpDown.Maximum = new decimal(new int[] {
            3200,
            0,
            0,
            131072});
      this.GainNumericUpDown.Minimum = new decimal(new int[] {
            25,
            0,
            0,
            131072});
      this.GainNumericUpDown.Name = "GainNumericUpDown";
      this.GainNumericUpDown.Size = new System.Drawing.Size(120, 20);
      this.GainNumericUpDown.TabIndex = 6;
      this.GainNumericUpDown.Value = new decimal(new int[] {
            25,
            0,
            0,
            131072});
      this.GainNumericUpDown.ValueChanged += new System.EventHandler(this.OnGainChanged);
      // 
      // GainLabel
      // 
      this.GainLabel.AutoSize = true;
      this.GainLabel.Location = new System.Drawing.Point(7, 239);
      this.GainLabel.Name = "GainLabel";
      this.GainLabel.Size = new System.Drawing.Size(29, 13);
      this.GainLabel.TabIndex = 18;
      this.GainLabel.Text = "Gain";
      // 
      // IntegrationNumericUpDown
      // 
      this.IntegrationNumericUpDown.DecimalPlaces = 2;
      this.IntegrationNumericUpDown.Location = new System.Drawing.Point(83, 195);
      this.IntegrationNumericUpDown.Minimum = new decimal(new int[] {
            10,
            0,
            0,
            65536});
      this.IntegrationNumericUpDown.Name = "IntegrationNumericUpDown";
      this.IntegrationNumericUpDown.Size = new System.Drawing.Size(120, 20);
      this.IntegrationNumericUpDown.TabIndex = 5;
      this.IntegrationNumericUpDown.Value = new decimal(new int[] {
            10,
            0,
            0,
            65536});
      this.IntegrationNumericUpDown.ValueChanged += new System.EventHandler(this.OnIntegrationChanged);
      // 
      // IntegrationLabel
      // 
      this.IntegrationLabel.AutoSize = true;
      this.IntegrationLabel.Location = new System.Drawing.Point(6, 198);
      this.IntegrationLabel.Name = "IntegrationLabel";
      this.IntegrationLabel.Size = new System.Drawing.Size(57, 13);
      this.IntegrationLabel.TabIndex = 16;
      this.IntegrationLabel.Text = "Integration";
      // 
      // CentreYNumericUpDown
      // 
      this.CentreYNumericUpDown.Location = new System.Drawing.Point(84, 115);
      this.CentreYNumericUpDown.Name = "CentreYNumericUpDown";
      this.CentreYNumericUpDown.Size = new System.Drawing.Size(119, 20);
      this.CentreYNumericUpDown.TabIndex = 3;
      this.CentreYNumericUpDown.ValueChanged += new System.EventHandler(this.OnCentreYChanged);
      this.CentreYNumericUpDown.Validating += new System.ComponentModel.CancelEventHandler(this.OnValidateSizePos);
      // 
      // CentreXNumericUpDown
      // 
      this.CentreXNumericUpDown.Location = new System.Drawing.Point(84, 79);
      this.CentreXNumericUpDown.Name = "CentreXNumericUpDown";
      this.CentreXNumericUpDown.Size = new System.Drawing.Size(119, 20);
      this.CentreXNumericUpDown.TabIndex = 2;
      this.CentreXNumericUpDown.ValueChanged += new System.EventHandler(this.OnCentreXChanged);
      this.CentreXNumericUpDown.Validating += new System.ComponentModel.CancelEventHandler(this.OnValidateSizePos);
      // 
      // CentreYLabel
      // 
      this.CentreYLabel.AutoSize = true;
      this.CentreYLabel.Location = new System.Drawing.Point(6, 118);
      this.CentreYLabel.Name = "CentreYLabel";
      this.CentreYLabel.Size = new System.Drawing.Size(48, 13);
      this.CentreYLabel.TabIndex = 7;
      this.CentreYLabel.Text = "Centre Y";
      // 
      // CentreXLabel
      // 
      this.CentreXLabel.AutoSize = true;
      this.CentreXLabel.Location = new System.Drawing.Point(6, 82);
      this.CentreXLabel.Name = "CentreXLabel";
      this.CentreXLabel.Size = new System.Drawing.Size(48, 13);
      this.CentreXLabel.TabIndex = 6;
      this.CentreXLabel.Text = "Centre X";
      // 
      // AutoModeLabel
      // 
      this.AutoModeLabel.AutoSize = true;
      this.AutoModeLabel.Location = new System.Drawing.Point(6, 48);
      this.AutoModeLabel.Name = "AutoModeLabel";
      this.AutoModeLabel.Size = new System.Drawing.Size(56, 13);
      this.AutoModeLabel.TabIndex = 4;
      this.AutoModeLabel.Text = "AutoMode";
      // 
      // RateNumericUpDown
      // 
      this.RateNumericUpDown.DecimalPlaces = 2;
      this.RateNumericUpDown.Location = new System.Drawing.Point(83, 11);
      this.RateNumericUpDown.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            65536});
      this.RateNumericUpDown.Minimum = new decimal(new int[] {
            10,
            0,
            0,
            65536});
      this.RateNumericUpDown.Name = "RateNumericUpDown";
      this.RateNumericUpDown.Size = new System.Drawing.Size(120, 20);
      this.RateNumericUpDown.TabIndex = 0;
      this.RateNumericUpDown.Value = new decimal(new int[] {
            10,
            0,
            0,
            65536});
      this.RateNumericUpDown.ValueChanged += new System.EventHandler(this.OnRateChanged);
      // 
      // RateLabel
      // 
      this.RateLabel.AutoSize = true;
      this.RateLabel.Location = new System.Drawing.Point(6, 18);
      this.RateLabel.Name = "RateLabel";
      this.RateLabel.Size = new System.Drawing.Size(30, 13);
      this.RateLabel.TabIndex = 1;
      this.RateLabel.Text = "Rate";
      // 
      // ApplyButton
      // 
      this.ApplyButton.Location = new System.Drawing.Point(318, 233);
      this.ApplyButton.Name = "ApplyButton";
      this.ApplyButton.Size = new System.Drawing.Size(75, 23);
      this.ApplyButton.TabIndex = 7;
      this.ApplyButton.Text = "Apply";
      this.ApplyButton.UseVisualStyleBackColor = true;
      this.ApplyButton.Click += new System.EventHandler(this.OnApply);
      // 
      // BrasaVikErrorProvider
      // 
      this.BrasaVikErrorProvider.ContainerControl = this;
      // 
      // LightingButton
      // 
      this.LightingButton.Enabled = false;
      this.LightingButton.Location = new System.Drawing.Point(104, 173);
      this.LightingButton.Name = "LightingButton";
      this.LightingButton.Size = new System.Drawing.Size(75, 23);
      this.LightingButton.TabIndex = 3;
      this.LightingButton.Text = "Light Panel";
      this.LightingButton.UseVisualStyleBackColor = true;
      this.LightingButton.Click += new System.EventHandler(this.OnLighting);
      // 
      // SaveImageButton
      // 
      this.SaveImageButton.Location = new System.Drawing.Point(104, 132);
      this.SaveImageButton.Name = "SaveImageButton";
      this.SaveImageButton.Size = new System.Drawing.Size(75, 23);
      this.SaveImageButton.TabIndex = 2;
      this.SaveImageButton.Text = "Save Image";
      this.SaveImageButton.UseVisualStyleBackColor = true;
      this.SaveImageButton.Click += new System.EventHandler(this.OnSaveImage);
      // 
      // CameraNameLabel
      // 
      this.CameraNameLabel.AutoSize = true;
      this.CameraNameLabel.Location = new System.Drawing.Point(3, 14);
      this.CameraNameLabel.Name = "CameraNameLabel";
      this.CameraNameLabel.Size = new System.Drawing.Size(74, 13);
      this.CameraNameLabel.TabIndex = 10;
      this.CameraNameLabel.Text = "Camera Name";
      // 
      // CameraNameTextBox
      // 
      this.CameraNameTextBox.Location = new System.Drawing.Point(86, 11);
      this.CameraNameTextBox.Name = "CameraNameTextBox";
      this.CameraNameTextBox.ReadOnly = true;
      this.CameraNameTextBox.Size = new System.Drawing.Size(93, 20);
      this.CameraNameTextBox.TabIndex = 11;
      this.CameraNameTextBox.TabStop = false;
      this.CameraNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // 
      // panel
      // 
      this.panel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      this.panel.Controls.Add(this.VideoButton);
      this.panel.Controls.Add(this.CameraNameTextBox);
      this.panel.Controls.Add(this.CloseButton);
      this.panel.Controls.Add(this.CameraNameLabel);
      this.panel.Controls.Add(this.CaptureButton);
      this.panel.Controls.Add(this.SaveImageButton);
      this.panel.Controls.Add(this.LightingButton);
      this.panel.Location = new System.Drawing.Point(751, 12);
      this.panel.Name = "panel";
      this.panel.Size = new System.Drawing.Size(195, 312);
      this.panel.TabIndex = 12;
      // 
      // BrasaVikApplication
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(958, 611);
      this.Controls.Add(this.panel);
      this.Controls.Add(this.SettingsPanel);
      this.Controls.Add(this.StatusPanel);
      this.Controls.Add(this.PicturePanel);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
      this.MaximizeBox = false;
      this.Name = "BrasaVikApplication";
      this.Text = "BrasaVik";
      this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
      this.Load += new System.EventHandler(this.OnLoad);
      this.StatusPanel.ResumeLayout(false);
      this.StatusPanel.PerformLayout();
      this.SettingsPanel.ResumeLayout(false);
      this.SettingsPanel.PerformLayout();
      this.ManualPanel.ResumeLayout(false);
      this.ManualPanel.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.WidthNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.HeightNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.GainNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.IntegrationNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.CentreYNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.CentreXNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.RateNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.BrasaVikErrorProvider)).EndInit();
      this.panel.ResumeLayout(false);
      this.panel.PerformLayout();
      this.ResumeLayout(false);

    }

    #endregion

    private System.Windows.Forms.Panel PicturePanel;
    private System.Windows.Forms.Button CloseButton;
    private System.Windows.Forms.Button CaptureButton;
    private System.Windows.Forms.Button VideoButton;
    private System.Windows.Forms.Timer StillTimer;
    private System.Windows.Forms.Timer ChainTimer;
    private System.Windows.Forms.Panel StatusPanel;
    private System.Windows.Forms.Label FocusLabel;
    private System.Windows.Forms.TextBox FocusTextBox;
    private System.Windows.Forms.TextBox FrameNumberTextBox;
    private System.Windows.Forms.Label FrameNumberLabel;
    private System.Windows.Forms.TextBox FrameQualityTextBox;
    private System.Windows.Forms.Label FrameQualityLabel;
    private System.Windows.Forms.TextBox IntegrationTimeTextBox;
    private System.Windows.Forms.Label IntegrationTimelabel;
    private System.Windows.Forms.Panel SettingsPanel;
    private System.Windows.Forms.Button ApplyButton;
    private System.Windows.Forms.Label RateLabel;
    private System.Windows.Forms.NumericUpDown RateNumericUpDown;
    private System.Windows.Forms.Label AutoModeLabel;
    private System.Windows.Forms.Label CentreXLabel;
    private System.Windows.Forms.NumericUpDown CentreYNumericUpDown;
    private System.Windows.Forms.NumericUpDown CentreXNumericUpDown;
    private System.Windows.Forms.Label CentreYLabel;
    private System.Windows.Forms.NumericUpDown HeightNumericUpDown;
    private System.Windows.Forms.Label HeightLabel;
    private System.Windows.Forms.NumericUpDown WidthNumericUpDown;
    private System.Windows.Forms.Label WidthLabel;
    private System.Windows.Forms.Label ResolutionLabel;
    private System.Windows.Forms.NumericUpDown IntegrationNumericUpDown;
    private System.Windows.Forms.Label IntegrationLabel;
    private System.Windows.Forms.Label GainLabel;
    private System.Windows.Forms.NumericUpDown GainNumericUpDown;
    private System.Windows.Forms.ErrorProvider BrasaVikErrorProvider;
    private System.Windows.Forms.Button LightingButton;
    private System.Windows.Forms.Button SaveImageButton;
    private System.Windows.Forms.TextBox CameraNameTextBox;
    private System.Windows.Forms.Label CameraNameLabel;
    private System.Windows.Forms.Label ActualRateLabel;
    private System.Windows.Forms.TextBox ActualRateTextBox;
    private System.Windows.Forms.TextBox ActualGainTextBox;
    private System.Windows.Forms.Label ActualGainLabel;
    private System.Windows.Forms.Panel ManualPanel;
    private System.Windows.Forms.CheckBox UseCustomCheckBox;
        private System.Windows.Forms.Label CamResLabel;
        private System.Windows.Forms.ComboBox CameraResComboBox;
    private System.Windows.Forms.ComboBox ResolutionComboBox;
    private System.Windows.Forms.Panel panel;
      private System.Windows.Forms.ComboBox AutoModeComboBox;
    private System.Windows.Forms.CheckBox Sync0CheckBox;
    private System.Windows.Forms.TextBox FrameTimeTextBox;
    private System.Windows.Forms.Label FrameTimeLabel;
    private System.Windows.Forms.TextBox usFrameTimeTextBox;
    private System.Windows.Forms.Label USFrameTimeLabel;
    private System.Windows.Forms.TextBox UsbErrorsTextBox;
    private System.Windows.Forms.TextBox CrcErrorsTextBox;
    private System.Windows.Forms.Label USBErrorsLabel;
    private System.Windows.Forms.Label CRCErrorLabel;
    private System.Windows.Forms.Button ForceSync0;
  }
}
