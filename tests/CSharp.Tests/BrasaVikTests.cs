/*
 * Tests the BrasaVikApplication camera window: starting and stopping video, capturing and saving
 * stills, applying settings to frames, the lighting panel, custom window sizing and shutdown. Open
 * shows the main form inside Ui.Dialogs and closes any other form that appears meanwhile, so tests
 * begin with the main window alone. Handlers normally raised by timers or validation are invoked
 * by reflection through Call. Camlib and Lghtlib are queried directly to confirm what the form
 * wrote to them and released.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using BrasaVik;
using Velbetor;
using Xunit;

namespace Cmm.Tests
{
    public class BrasaVikTests
    {
        static BrasaVikApplication Open()
        {
            var form = new BrasaVikApplication();
            // Any form other than the main one that opens during Show is closed, so a startup
            // prompt cannot block the test.
            Ui.Dialogs(() => Ui.Show(form), f => { if (f != form) f.Close(); });
            return form;
        }

        /// <summary>
        /// Calls the named private handler with a null sender and e, or EventArgs.Empty when e is
        /// omitted.
        /// </summary>
        static void Call(Form form, string handler, EventArgs e = null)
        {
            form.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, e ?? EventArgs.Empty });
        }

        /// <summary>
        /// Clicks Capture, then ticks OnTimerTick up to 40 times, 70 ms apart (about 2.8 s), until
        /// a still window opens. Single throws if none or more than one opened.
        /// </summary>
        static StillPictureForm CaptureStill(BrasaVikApplication form)
        {
            Ui.Find<Button>(form, "CaptureButton").PerformClick();
            for (int i = 0; i < 40 && Application.OpenForms.OfType<StillPictureForm>().Count() == 0; i++)
            {
                Thread.Sleep(70);
                Call(form, "OnTimerTick");
            }
            return Application.OpenForms.OfType<StillPictureForm>().Single();
        }

        [Fact]
        public void StartupLetsTheUserPickACameraAndLoadsTheLights()
        {
            Environment.SetEnvironmentVariable("CAMLIB_CAMERAS", "2");
            var form = new BrasaVikApplication();
            // With two simulated cameras the picker appears. The handler selects entry 1, focuses
            // OK and clicks it, and ignores every other dialog.
            var seen = Ui.Dialogs(() => Ui.Show(form), f => { if (!(f is CameraSelectForm)) return; ((ListBox)f.Controls.Find("SelectList", true)[0]).SelectedIndex = 1; f.Controls.Find("OkButton", true)[0].Select(); ((Button)f.Controls.Find("OkButton", true)[0]).PerformClick(); });
            Environment.SetEnvironmentVariable("CAMLIB_CAMERAS", null);
            Assert.Contains(seen, s => s.StartsWith("Select Camera"));
            // Picking index 1 must select the second simulated camera and make the lighting button
            // visible.
            Assert.Equal("Simulated USB camera 2", Ui.Find<TextBox>(form, "CameraNameTextBox").Text);
            Assert.True(Ui.Find<Button>(form, "LightingButton").Visible);
            form.Close();
        }

        [Fact]
        public void VideoStartsAndStops()
        {
            using (var form = Open())
            {
                var video = Ui.Find<Button>(form, "VideoButton");
                // The video button toggles between Start and Stop, and Capture is enabled only
                // while video runs.
                video.PerformClick();
                Assert.Equal("Stop", video.Text);
                Assert.True(Ui.Find<Button>(form, "CaptureButton").Enabled);
                video.PerformClick();
                Assert.Equal("Start", video.Text);
                Assert.False(Ui.Find<Button>(form, "CaptureButton").Enabled);
                form.Close();
            }
        }

        [Fact]
        public void StillPictureIsCapturedAndShown()
        {
            using (var form = Open())
            {
                Ui.Find<Button>(form, "VideoButton").PerformClick();
                var still = CaptureStill(form);
                // The first still is numbered 0 and is 2048 x 1536.
                Assert.Equal("Still Picture 0", still.Text);
                Assert.Equal(new Size(2048, 1536), still.GetImage().Size);
                Assert.True(Ui.Find<Button>(form, "SaveImageButton").Enabled);
                // Saving needs an open still, so closing the still window must disable SaveImage.
                still.Close();
                Assert.False(Ui.Find<Button>(form, "SaveImageButton").Enabled);
                form.Close();
            }
        }

        [Fact]
        public void StatisticsAndAppliedSettingsShowInTheFrames()
        {
            using (var form = Open())
            {
                Ui.Find<Button>(form, "VideoButton").PerformClick();
                Ui.Find<NumericUpDown>(form, "RateNumericUpDown").Value = 10;
                Ui.Find<NumericUpDown>(form, "GainNumericUpDown").Value = 4;
                Ui.Find<ComboBox>(form, "AutoModeComboBox").SelectedIndex = 0;
                // Apply disables itself once the values are sent.
                Ui.Find<Button>(form, "ApplyButton").PerformClick();
                Assert.False(Ui.Find<Button>(form, "ApplyButton").Enabled);
                // The 400 ms pause lets frames arrive with the new settings; OnChainTimer then
                // copies the actual rate, gain and frame number into the text boxes, expected as
                // 10.000, 4.000 and at least 2.
                Thread.Sleep(400);
                Call(form, "OnChainTimer");
                Assert.Equal("10.000", Ui.Find<TextBox>(form, "ActualRateTextBox").Text);
                Assert.Equal("4.000", Ui.Find<TextBox>(form, "ActualGainTextBox").Text);
                Assert.True(int.Parse(Ui.Find<TextBox>(form, "FrameNumberTextBox").Text) >= 2);
                form.Close();
            }
        }

        [Fact]
        public void SavedImageReopens()
        {
            // A fixed path is used, so it is deleted first to stop a file from an earlier run
            // passing the check. File.Delete does not throw when the file is missing.
            string file = Path.Combine(Path.GetTempPath(), "brasavik-still.png");
            File.Delete(file);
            using (var form = Open())
            {
                Ui.Find<Button>(form, "VideoButton").PerformClick();
                CaptureStill(form);
                Ui.Dialogs(() => Ui.Find<Button>(form, "SaveImageButton").PerformClick(), dlg =>
                {
                    // The dialog's controls are nested, so Descendants searches the whole tree.
                    // The file type combo is recognised by its four entries and the file name
                    // field by its DropDown style.
                    var combos = Descendants(dlg).OfType<ComboBox>().ToList();
                    combos.First(c => c.Items.Count == 4).SelectedIndex = 3;   // file types: png
                    combos.First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
                    Descendants(dlg).OfType<Button>().First(b => b.Text.Contains("Save")).PerformClick();
                });
                // Open still windows are closed before the main form.
                foreach (var f in Application.OpenForms.OfType<StillPictureForm>().ToList()) f.Close();
                form.Close();
            }
            // The saved file is read only after the form is closed, and must keep the still's 2048
            // x 1536 size in PNG format.
            using (var image = Image.FromFile(file))
            {
                Assert.Equal(new Size(2048, 1536), image.Size);
                Assert.Equal(System.Drawing.Imaging.ImageFormat.Png, image.RawFormat);
            }
        }

        /// <summary>
        /// Walks the tree depth-first, yielding each control before its own children.
        /// </summary>
        static System.Collections.Generic.IEnumerable<Control> Descendants(Control c)
        {
            foreach (Control child in c.Controls)
            {
                yield return child;
                foreach (var d in Descendants(child)) yield return d;
            }
        }

        [Fact]
        public void LightPanelWritesTheController()
        {
            using (var form = Open())
            {
                Ui.Find<Button>(form, "LightingButton").PerformClick();
                var panel = Application.OpenForms.OfType<BrasaVik.LightingForm>().Single();
                // Master is flipped from whatever state it had, so the test works either way. The
                // value read at (10, 0) must follow its new state, and (30, 0) must read 1 once
                // Aux1 is checked.
                Ui.Find<CheckBox>(panel, "MasterEnableCheckBox").Checked = !Ui.Find<CheckBox>(panel, "MasterEnableCheckBox").Checked;
                Ui.Find<CheckBox>(panel, "Aux1EnableCheckBox").Checked = true;
                Assert.Equal(Ui.Find<CheckBox>(panel, "MasterEnableCheckBox").Checked ? 1 : 0, Lghtlib.read_light(10, 0));
                Assert.Equal(1, Lghtlib.read_light(30, 0));
                panel.Close();
                form.Close();
            }
        }

        [Fact]
        public void CustomWidthBeyondASubsamplingOffersTheLargestThatFits()
        {
            using (var form = Open())
            {
                // Matching the 2048-wide still, subsampling 4 gives 512 columns, 2 gives 1024 and
                // 1 gives 2048. A width of 700 fits within 1024, so 2 is expected; 1100 fits only
                // within 2048, so 1 is expected.
                Ui.Find<ComboBox>(form, "CameraResComboBox").SelectedItem = "512 x 384 x 4";
                Ui.Find<CheckBox>(form, "UseCustomCheckBox").Checked = true;
                Ui.Find<NumericUpDown>(form, "WidthNumericUpDown").Value = 700;
                Assert.Equal("2", Ui.Find<ComboBox>(form, "ResolutionComboBox").SelectedItem);
                Ui.Find<NumericUpDown>(form, "WidthNumericUpDown").Value = 1100;
                Assert.Equal("1", Ui.Find<ComboBox>(form, "ResolutionComboBox").SelectedItem);
                form.Close();
            }
        }

        [Fact]
        public void WindowBeyondTheCameraIsFlaggedAndRefused()
        {
            using (var form = Open())
            {
                Ui.Find<Button>(form, "VideoButton").PerformClick();
                Ui.Find<CheckBox>(form, "UseCustomCheckBox").Checked = true;
                // With a custom window and centre X of 100, validation must flag the width on the
                // Width + X Offset rule.
                Ui.Find<NumericUpDown>(form, "CentreXNumericUpDown").Value = 100;
                Call(form, "OnValidateSizePos", new System.ComponentModel.CancelEventArgs());
                var errors = (ErrorProvider)form.GetType().GetField("BrasaVikErrorProvider", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
                Assert.StartsWith("Width + X Offset", errors.GetError(Ui.Find<NumericUpDown>(form, "WidthNumericUpDown")));
                // Apply then fails on setup_timer_capture with an error dialog, and video is left
                // stopped.
                var seen = Ui.Dialogs(() => Ui.Find<Button>(form, "ApplyButton").PerformClick());
                Assert.Contains(seen, s => s.Contains("Error on setup_timer_capture"));
                Assert.Equal("Start", Ui.Find<Button>(form, "VideoButton").Text);
                form.Close();
            }
        }

        [Fact]
        public void CloseSwitchesLightsOffAndReleasesTheCamera()
        {
            // No using block, because CloseButton disposes the form.
            var form = Open();
            Ui.Find<Button>(form, "VideoButton").PerformClick();
            // A light is switched on before closing so the test can see the close switch it off.
            Lghtlib.write_light(10, 0, 1);
            Ui.Find<Button>(form, "CloseButton").PerformClick();
            Assert.True(form.IsDisposed);
            // After closing, no cameras may remain; the light library is reopened to read the
            // light, then closed again.
            Assert.Equal(0u, Camlib.num_cameras());
            Lghtlib.open_light();
            Assert.Equal(0, Lghtlib.read_light(10, 0));
            Lghtlib.close_light();
        }
    }
}
